/*
 * Flat mutable row whose upper-case property names are used as they stand; text values stay
 * strings, and most numeric indicators are nullable longs, so an unset indicator reads null.
 */
namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs
{
    public class CoreEFView
    {
        #region properties

        public long? FIDOSTAIND { get; set; }
        public long? LOCKSTAIND { get; set; }
        public string CLIENTNAME { get; set; }
        public string FEFHDPSSN { get; set; }
        public long? EFATTCHIND { get; set; }
        public string FEFMCLHPHO { get; set; }
        public string EFSTATUS_STATUS { get; set; }
        public string EFSNXTSTEP { get; set; }
        public long? EFMAIN_AASTSTAIND { get; set; }
        public string RTNTYPE { get; set; }
        public string FEFHDRIT { get; set; }
        public string FEFDMETH { get; set; }
        public string FEFREFUND { get; set; }
        public string SCHDISTNUM { get; set; }
        public string EFSUBMISID { get; set; }
        /// <summary>
        /// Kept as text, so callers must parse it before comparing it as a date.
        /// </summary>
        public string STSDATE { get; set; }
        public string FEFHDCLST { get; set; }
        public string FEFMFRTYPE { get; set; }
        public string FEFHDPAY { get; set; }
        public long? FEFCPBD { get; set; }
        public string STATECODE { get; set; }
        public string RECTYPE { get; set; }
        public string CLIENTID { get; set; }
        /// <summary>
        /// PASSWORD is the only non-nullable number here, so an unset row reads 0, not null.
        /// </summary>
        public int PASSWORD { get; set; }
        public string FEFHDEEFIN { get; set; }
        public string FORMSETID { get; set; }
        public string DATAFILE { get; set; }

        #endregion
    }
}
