/*
 * A snapshot of one EfPartnerSyncViewRecord as an IEFPartnerSyncData; every value stays a string
 * exactly as the view gave it, with no parsing of dates or numbers.
 */
using Intuit.Applications.FENRIZA.DatabaseService;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.PartnerSync;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.PartnerSync
{
    internal class EFPartnerSyncData : IEFPartnerSyncData
    {
        /// <summary>
        /// Copies the view record field by field.
        /// </summary>
        public EFPartnerSyncData(EfPartnerSyncViewRecord record)
        {
            // A null record throws NullReferenceException here; null fields are copied through as
            // null.
            Clientid = record.Clientid;
            Formsetid = record.Formsetid;
            Rectype = record.Rectype;
            Instanceid = record.Instanceid;
            Submissionid = record.Submissionid;
            Postmarkdt = record.Postmarkdt;
            Status = record.Status;
            Statusdate = record.Statusdate;
            Message = record.Message;
            Rejectnum = record.Rejectnum;
            Summdesc = record.Summdesc;
            Soldesc = record.Soldesc;
        }

        /// <summary>
        /// The setters are internal, so code outside this assembly can read a copy but not change
        /// it after construction.
        /// </summary>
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
