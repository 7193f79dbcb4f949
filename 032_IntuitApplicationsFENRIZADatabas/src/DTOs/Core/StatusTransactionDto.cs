/*
 * One status entry for a tax return: status name, numeric value and text, their ids, and an
 * optional nullable date.
 */
namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core
{
    public class StatusTransactionDto
    {
        public System.Guid TaxReturnID { get; set; }

        public string StatusName { get; set; }

        public long StatusValue { get; set; }

        public string StatusText { get; set; }

        public long StatusValueID { get; set; }

        public long StatusID { get; set; }

        public System.DateTime? StatusDate { get; set; }
    }
}
