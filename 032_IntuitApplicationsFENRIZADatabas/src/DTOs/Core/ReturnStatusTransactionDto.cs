namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core
{
    /// <summary>
    /// this will contain the basic data to retrieve information from Return_Status_Transaction table.
    /// </summary>
    public class ReturnStatusTransactionDto
    {
        /// <summary>
        /// One row per status change of a return; ReturnStatusUpdateDate records when it happened.
        /// </summary>
        public long ReturnStatusTID { get; set; }

        public System.Guid TaxReturnID { get; set; }

        public long ReturnStatusID { get; set; }

        public System.DateTime? ReturnStatusUpdateDate { get; set; }

        /// <summary>
        /// The property name is spelled ReturnStatusInitals; keep it so mapping by name still
        /// works.
        /// </summary>
        public string ReturnStatusInitals { get; set; }
    }
}
