namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core
{
    /// <summary>
    /// this will contain the basic data to retrieve information from Form_Appl_Transaction table.
    /// </summary>
    public class FormApplTransactionDto
    {
        /// <summary>
        /// FormApplID refers to a FormApplLookupDto row; Copies is null when no count is set.
        /// </summary>
        public long FormApplTID { get; set; }

        public System.Guid TaxReturnID { get; set; }

        public long FormApplID { get; set; }

        public long? Copies { get; set; }

        public string FieldIdentifier { get; set; }
    }
}
