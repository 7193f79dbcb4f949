/*
 * Entity row under one EfilingType, tied to it by the Efilingtype long and the EfilingType1
 * navigation, and parent of the EfCurrentStates and EfStates collections. The constructor sets
 * both collections to empty HashSets, so a new instance can take children at once. The other
 * members are strings and nullable longs with no logic.
 */
using System.Collections.Generic;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    public partial class EfilingRecType
    {
        public EfilingRecType()
        {
            this.EfCurrentStates = new HashSet<EfCurrentState>();
            this.EfStates = new HashSet<EfState>();
        }

        public long Id { get; set; }

        public long Efilingtype { get; set; }

        public string Rectype { get; set; }

        public string Instanceid { get; set; }

        public long? Efactive { get; set; }

        public string Efsnxtstep { get; set; }

        public long? Efattchind { get; set; }

        public long? Efrtvieworder { get; set; }

        /// <summary>
        /// Postmarkdt, Transmitdt and Acceptdt are stored as text, and no parsing happens here.
        /// </summary>
        public string Postmarkdt { get; set; }

        public string Transmitdt { get; set; }

        public string Acceptdt { get; set; }

        public long? Statusind { get; set; }

        public long? Drdebitind { get; set; }

        public string Senderid { get; set; }

        public string Clientfilingid { get; set; }

        public string Submissionid { get; set; }

        /// <summary>
        /// The Aamd properties parallel Transmitdt, Acceptdt, Statusind and Submissionid above
        /// under an Aamd prefix.
        /// </summary>
        public long? Aamdcbx { get; set; }

        public string Aamdtransmitdt { get; set; }

        public string Aamdacceptdt { get; set; }

        public long? Aamdstatusind { get; set; }

        public string Aamdsubmissionid { get; set; }

        public virtual ICollection<EfCurrentState> EfCurrentStates { get; set; }

        public virtual EfilingType EfilingType1 { get; set; }

        public virtual ICollection<EfState> EfStates { get; set; }
    }
}
