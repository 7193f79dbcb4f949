/*
 * Flat record that puts client identity, filing settings and a status with its date into one
 * object, with no navigation properties. Many property names repeat ones on EfilingType and
 * EfState, yet nothing here links to those types, so the values arrive only through whatever fills
 * this object.
 */
namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    public partial class EfView
    {
        public long Id { get; set; }
        public string Clientname { get; set; }
        public string Clientid { get; set; }
        public string Efsubmisid { get; set; }
        public string Efsnxtstep1 { get; set; }
        /// <summary>
        /// The long? fields hold null when no value is stored, which stays distinct from 0.
        /// </summary>
        public long? Lockstaind { get; set; }
        public string Pshash { get; set; }
        public string Ssnein { get; set; }
        public long? Fidostaind { get; set; }
        public long? Obirstaind { get; set; }
        public string Fefmclhpho { get; set; }
        public string Fefmfrtype { get; set; }
        public long? Aaststaind { get; set; }
        public long? Efattchind { get; set; }
        public string Fefdmeth { get; set; }
        public long? Fefcpbd { get; set; }
        public string Fefhdclst { get; set; }
        public string Fefhdeefin { get; set; }
        public string Fefhdpay { get; set; }
        public string Fefhdrit { get; set; }
        public string Fefrefund { get; set; }
        public string Formsetid { get; set; }
        public string Rtntype { get; set; }
        public string Schdistnum { get; set; }
        public string Statecode { get; set; }
        public string Rectype { get; set; }
        public string Status { get; set; }
        /// <summary>
        /// Statusdate is text, so sorting or comparing it follows string order, not date order,
        /// unless its format makes the two agree.
        /// </summary>
        public string Statusdate { get; set; }
        public string Datafile { get; set; }
    }
}
