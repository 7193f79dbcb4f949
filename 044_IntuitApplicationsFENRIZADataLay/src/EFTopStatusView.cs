/*
 * Flat status row tying client, record type, instance and submission text identifiers to a status
 * and a date stored as text.
 */
namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    public partial class EfTopStatusView
    {
        public long Id { get; set; }
        public string Clientid { get; set; }
        public string Rectype { get; set; }
        public string Instanceid { get; set; }
        public string Submissionid { get; set; }
        public string Status { get; set; }
        public string Statusdate { get; set; }
    }
}
