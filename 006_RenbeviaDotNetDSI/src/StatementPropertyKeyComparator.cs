using System.Collections.Generic;

using Renbevia.DotNetDSI.DataEngine;

namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// Equality comparer for statement property keys.
    /// </summary>
    public class StatementPropertyKeyComparator : IEqualityComparer<StatementPropertyKey>
    {
        /// <summary>
        /// Returns the default instance.
        /// </summary>
        public static StatementPropertyKeyComparator Default
        {
            get { return s_DefaultInstance; }
        }

        /// <summary>
        /// See IEqualityComparer for details.
        /// </summary>
        public bool Equals(StatementPropertyKey x, StatementPropertyKey y)
        {
            // Equality is left to the key type's == operator, so a null key compares without a
            // call and equal keys must also give equal hash codes below.
            return x == y;
        }

        /// <summary>
        /// See IEqualityComparer for details.
        /// </summary>
        public int GetHashCode(StatementPropertyKey obj)
        {
            // A null key throws here, so dictionaries built with this comparer cannot hold null
            // keys.
            return obj.GetHashCode();
        }

        /// <summary>
        /// One shared instance suffices because the comparer keeps no state.
        /// </summary>
        private static readonly StatementPropertyKeyComparator s_DefaultInstance = new StatementPropertyKeyComparator();
    }
}
