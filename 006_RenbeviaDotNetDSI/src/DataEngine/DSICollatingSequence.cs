/*
 * Holds a column's collation settings as mutable properties, starting from a binary, case- and
 * accent-sensitive default for language "en", and compares two sequences field by field.
 */
namespace Renbevia.DotNetDSI.DataEngine
{
    /**
     * A data type that represents the collating sequence of a column.
     */
    public class DSICollatingSequence
    {
        /// <summary>
        /// Defaults are the binary method, the standard type, and empty region and variant;
        /// sequences are case and accent sensitive but not hiragana sensitive.
        /// </summary>
        public DSICollatingSequence()
        {
            CollationMethod = CollationMethod.COLL_BINARY;
            Language = "en";
            Region = "";
            Variant = "";
            CollationType = CollationType.STANDARD;
            IsCaseSensitive = true;
            IsAccentSensitive = true;
            IsHiraganaSensitive = false;
        }

        public CollationMethod CollationMethod { get; set; }
        public CollationType CollationType { get; set; }
        public bool IsAccentSensitive { get; set; }
        public bool IsCaseSensitive { get; set; }
        public bool IsHiraganaSensitive { get; set; }
        public string Language { get; set; }
        public string Region { get; set; }
        public string Variant { get; set; }

        /// <summary>
        /// Returns true only when the argument is non-null and all eight properties match; strings
        /// compare by value with ==, so a null Region differs from an empty one.
        /// </summary>
        public bool IsEqual(DSICollatingSequence sequence)
        {
            if (sequence != null &&
                CollationMethod == sequence.CollationMethod &&
                Language == sequence.Language &&
                Region == sequence.Region &&
                Variant == sequence.Variant &&
                CollationType == sequence.CollationType &&
                IsCaseSensitive == sequence.IsCaseSensitive &&
                IsAccentSensitive == sequence.IsAccentSensitive &&
                IsHiraganaSensitive == sequence.IsHiraganaSensitive)
            {
                return true;
            }
            else
            {
                return false;
            }
        }
    }
}
