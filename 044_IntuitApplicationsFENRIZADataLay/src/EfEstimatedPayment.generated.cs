/*
 * Entity row tied to one EfilingType through the required Efilingtype long and the EfilingType1
 * navigation. Besides a few single fields, one block of six properties repeats four times,
 * numbered 1 to 4, followed by four Rpesp pairs. All members are plain auto-properties with no
 * logic.
 */
namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    public partial class EfEstimatedPayment
    {
        public long Id { get; set; }

        public long Efilingtype { get; set; }

        public long? Fefpriqtr { get; set; }

        public long? Fefcurqtr { get; set; }

        public long? Feflstqtr { get; set; }

        public long? Fefcpbd { get; set; }

        public string Fefcpdued { get; set; }

        public string Fefcurwtdt { get; set; }

        /// <summary>
        /// Esp1st opens the block that recurs for 2, 3 and 4 with the same six property types. Code
        /// that walks the slots by number has to name each property explicitly.
        /// </summary>
        public string Esp1st { get; set; }

        /// <summary>
        /// A long? rather than a bool, so null, zero and any other value are distinct states to the
        /// code that reads it.
        /// </summary>
        public long? Esp1chkbox { get; set; }

        public long? Esp1donecb { get; set; }

        public long? Fefep1bd { get; set; }

        public string Fefep1dued { get; set; }

        public string Fefep1redy { get; set; }

        public string Esp2st { get; set; }

        public long? Esp2chkbox { get; set; }

        public long? Esp2donecb { get; set; }

        public long? Fefep2bd { get; set; }

        public string Fefep2dued { get; set; }

        public string Fefep2redy { get; set; }

        public string Esp3st { get; set; }

        public long? Esp3chkbox { get; set; }

        public long? Esp3donecb { get; set; }

        public long? Fefep3bd { get; set; }

        public string Fefep3dued { get; set; }

        public string Fefep3redy { get; set; }

        public string Esp4st { get; set; }

        public long? Esp4chkbox { get; set; }

        public long? Esp4donecb { get; set; }

        public long? Fefep4bd { get; set; }

        public string Fefep4dued { get; set; }

        public string Fefep4redy { get; set; }

        public string Rpesp1stdt { get; set; }

        public string Rpesp1st { get; set; }

        public string Rpesp2stdt { get; set; }

        public string Rpesp2st { get; set; }

        public string Rpesp3stdt { get; set; }

        public string Rpesp3st { get; set; }

        public string Rpesp4stdt { get; set; }

        public string Rpesp4st { get; set; }

        public virtual EfilingType EfilingType1 { get; set; }
    }
}
