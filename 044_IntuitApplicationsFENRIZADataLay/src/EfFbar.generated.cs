/*
 * Plain entity row linked to one EfilingType by the Efilingtype long and the EfilingType1
 * navigation, holding strings and nullable longs with no logic.
 */
namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    public partial class EfFbar
    {
        public long Id { get; set; }

        public long Efilingtype { get; set; }

        public long? Fbachkbox { get; set; }

        public string Feffbadued { get; set; }

        public string Feffbaredy { get; set; }

        public string Amdfbast { get; set; }

        public long? Amdfbackbx { get; set; }

        public string Amdfbapmdt { get; set; }

        public string Amdfbaxmtd { get; set; }

        public string Amdfbaaccd { get; set; }

        public long? Amdfbaefat { get; set; }

        public long? Amdfbasind { get; set; }

        public string Fefafbardy { get; set; }

        public string Amdfbabsai { get; set; }

        /// <summary>
        /// The Aamdfba properties echo most of the Amdfba set above under shortened names, such as
        /// Aamdfbacbx for Amdfbackbx, so a search for one name form misses the other.
        /// </summary>
        public long? Aamdfbacbx { get; set; }

        public string Aamdfbapmd { get; set; }

        public string Aamdfbaxdt { get; set; }

        public string Aamdfbaacd { get; set; }

        public long? Aamdfbasin { get; set; }

        public string Aamdfbabsa { get; set; }

        public virtual EfilingType EfilingType1 { get; set; }
    }
}
