namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core
{
    /// <summary>
    /// this will contain the basic data to retrieve information from Form_Appl_Lookup table.
    /// </summary>
    public class FormApplLookupDto
    {
        /// <summary>
        /// Lookup row; FieldIdentifier ties the form to a UI field.
        /// </summary>
        public long FormApplID { get; set; }

        public string FormApplName { get; set; }

        public string FieldIdentifier { get; set; }
    }
}
