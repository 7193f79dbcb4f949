using System.Collections.Generic;

namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// Equality comparer for the engine property dictionary. Passing it in explicitly avoids the
    /// default comparer's generic path for the enum key.
    /// </summary>
    public class DSIExtDataEnginePropertyKeyComparator: IEqualityComparer<DSIExtDataEnginePropertyKey>
    {
        #region Data.
        /// <summary>
        /// One shared, stateless instance. It is safe to reuse across dictionaries.
        /// </summary>
        private static readonly DSIExtDataEnginePropertyKeyComparator s_DefaultInstance =
            new DSIExtDataEnginePropertyKeyComparator();
        #endregion

        #region public Methods.
        /// <summary>
        /// Use this rather than creating new comparers.
        /// </summary>
        public static DSIExtDataEnginePropertyKeyComparator Default
        {
            get
            {
                return s_DefaultInstance;
            }
        }
        #endregion

        #region IEqulityComparer methods

        /// <summary>
        /// Determines whether the specified object instances are equal.
        /// </summary>
        /// <param name="x">The first object to compare.</param>
        /// <param name="y">The second object to compare.</param>
        /// <returns>true if the specified objects are equal; otherwise false.</returns>
        public bool Equals(DSIExtDataEnginePropertyKey x, DSIExtDataEnginePropertyKey y)
        {
            // Enum equality compares the underlying uint values, so two keys are equal exactly
            // when their numbers match.
            return (x == y);
        }

        /// <summary>
        /// Returns a hash code for the DSIExtDataEnginePropertyKey.
        /// </summary>
        /// <param name="obj">The object for which to obtain the hash code.</param>
        /// <returns>A hash code for the specified object.</returns>
        public int GetHashCode(DSIExtDataEnginePropertyKey obj)
        {
            // An enum's hash comes from its underlying value, which is consistent with Equals
            // above.
            return obj.GetHashCode();
        }
        #endregion
    }
}
