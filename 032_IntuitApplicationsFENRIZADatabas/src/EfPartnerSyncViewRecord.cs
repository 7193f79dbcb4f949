/*
 * Carries one record of e-file partner sync data: client, formset and submission identifiers, plus
 * status, status date, message, reject number and descriptions. Every field, dates included, is a
 * string with an internal setter, so this assembly fills them and other code only reads them.
 */
namespace Intuit.Applications.FENRIZA.DatabaseService
{
    public class EfPartnerSyncViewRecord
    {
        public string Clientid { get; internal set; }

        public string Formsetid { get; internal set; }

        public string Rectype { get; internal set; }

        public string Instanceid { get; internal set; }

        public string Submissionid { get; internal set; }

        public string Postmarkdt { get; internal set; }

        public string Status { get; internal set; }

        public string Statusdate { get; internal set; }

        public string Message { get; internal set; }

        public string Rejectnum { get; internal set; }

        public string Summdesc { get; internal set; }

        public string Soldesc { get; internal set; }
    }
}
