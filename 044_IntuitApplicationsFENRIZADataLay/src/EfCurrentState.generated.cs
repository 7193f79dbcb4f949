/*
 * Plain entity with no logic: a required long Efilingrectype and a nullable Efstate, each next to
 * a navigation to an EfilingRecType or EfState object.
 */
namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    public partial class EfCurrentState
    {
        public long Id { get; set; }

        public long Efilingrectype { get; set; }

        public long? Efstate { get; set; }

        public virtual EfState EfState1 { get; set; }

        public virtual EfilingRecType EfilingRecType1 { get; set; }
    }
}
