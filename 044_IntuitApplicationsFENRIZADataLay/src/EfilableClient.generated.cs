/*
 * Entity row owned by one Client, with mostly string fields and a collection of EfilingType rows.
 * The constructor starts EfilingTypes as an empty HashSet, so a new instance can take children at
 * once. Client.AttachTaxModule has no case that adds to Client.EfilableClients.
 */
using System.Collections.Generic;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    public partial class EfilableClient
    {
        public EfilableClient()
        {
            this.EfilingTypes = new HashSet<EfilingType>();
        }

        public long Id { get; set; }

        /// <summary>
        /// Long id of the owning client; Client1 holds the object, and the two are set
        /// independently.
        /// </summary>
        public long Client { get; set; }

        public string Fefmfrtype { get; set; }

        public string Fefmclfuln { get; set; }

        public string Fefmtplnam { get; set; }

        public string Fefmcladdr { get; set; }

        public string Fefmclcsz { get; set; }

        public string Fefmclphon { get; set; }

        public string Fefmclpext { get; set; }

        public string Fefmclhpho { get; set; }

        /// <summary>
        /// Fefmtottax, Fefmtaxwh and Fefmtotinc are strings, not numbers, so any sum over them
        /// needs parsing first.
        /// </summary>
        public string Fefmtottax { get; set; }

        public string Fefmtaxwh { get; set; }

        public string Fefmtotinc { get; set; }

        public string Fefmspssn { get; set; }

        public string Fefmprepnm { get; set; }

        public long? Password { get; set; }

        public long? Qbimport { get; set; }

        public long? Mci { get; set; }

        public long? Vlpkstaind { get; set; }

        public string Fefmsbefin { get; set; }

        public string Fefmmefin { get; set; }

        public string Bpfeepddt { get; set; }

        public string Bptotfeepd { get; set; }

        public string Bprebatamt { get; set; }

        public string Bpmetfeepd { get; set; }

        public string Bpmerebamt { get; set; }

        public string Esigstatus { get; set; }

        public virtual Client Client1 { get; set; }

        public virtual ICollection<EfilingType> EfilingTypes { get; set; }
    }
}
