/*
 * One state row for an EfilingRecType, carrying a text status, date and message, plus collections
 * of current-state and reject rows that point back to it.
 */
using System.Collections.Generic;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    public partial class EfState
    {
        /// <summary>
        /// Both collections start empty, so callers can add without a null check; EfilingRecType1
        /// is not set here and stays null until assigned.
        /// </summary>
        public EfState()
        {
            EfCurrentStates = new HashSet<EfCurrentState>();
            EfRejects = new HashSet<EfReject>();
        }

        public long Id { get; set; }
        public long Efilingrectype { get; set; }
        public string Status { get; set; }
        public string Statusdate { get; set; }
        public long Stsrelid { get; set; }
        public string Message { get; set; }

        public virtual ICollection<EfCurrentState> EfCurrentStates { get; set; }
        public virtual EfilingRecType EfilingRecType1 { get; set; }
        public virtual ICollection<EfReject> EfRejects { get; set; }
    }
}
