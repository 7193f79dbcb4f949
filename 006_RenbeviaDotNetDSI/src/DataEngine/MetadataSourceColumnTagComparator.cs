/*
 * Provides an equality comparer for MetadataSourceColumnTag values that defers to the type's own
 * == operator and GetHashCode. It is shared through one static Default instance.
 */
using System.Collections.Generic;

namespace Renbevia.DotNetDSI.DataEngine
{
    public class MetadataSourceColumnTagComparator : IEqualityComparer<MetadataSourceColumnTag>
    {
        private static readonly MetadataSourceColumnTagComparator s_DefaultInstance =
            new MetadataSourceColumnTagComparator();

        /// <summary>
        /// Gets the default instance of the comparator.
        /// </summary>
        public static MetadataSourceColumnTagComparator Default
        {
            get { return s_DefaultInstance; }
        }

        /// <inheritdoc/>
        public bool Equals(MetadataSourceColumnTag x, MetadataSourceColumnTag y)
        {
            // Equality and hashing both defer to the tag type itself, so tags that compare equal
            // here also get matching hash codes.
            return x == y;
        }

        /// <inheritdoc/>
        public int GetHashCode(MetadataSourceColumnTag obj)
        {
            return obj.GetHashCode();
        }
    }
}
