using System.Collections.Generic;

namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// Comparator for ConnectionPropertyKeys.
    /// </summary>
    public class ConnectionPropertyKeyComparator : IEqualityComparer<ConnectionPropertyKey>
    {
        /// <summary>
        /// Gets a Comparator whose equality matches the equality
        /// operator of the object type.
        /// </summary>
        public static ConnectionPropertyKeyComparator Default
        {
            get
            {
                return s_DefaultInstance;
            }
        }

        /// <summary>
        /// Checks whether the specified ConnectionPropertyKeys are equal.
        /// </summary>
        /// <param name="x">The first ConnectionPropertyKey to compare.</param>
        /// <param name="y">The second ConnectionPropertyKey to compare.</param>
        public bool Equals(ConnectionPropertyKey x, ConnectionPropertyKey y)
        {
            // Comparing the enum values directly avoids the boxing that
            // EqualityComparer<T>.Default can cause for enum keys on .NET Framework.
            return x == y;
        }

        /// <summary>
        /// Gets the hash code of the specified ConnectionPropertyKey.
        /// </summary>
        /// <param name="obj">The ConnectionPropertyKey to get the hash code of.</param>
        public int GetHashCode(ConnectionPropertyKey obj)
        {
            // Equal enum values have equal hash codes, which keeps this consistent with Equals.
            return obj.GetHashCode();
        }

        // Shared default instance.
        private static readonly ConnectionPropertyKeyComparator s_DefaultInstance =
            new ConnectionPropertyKeyComparator();
    }

    /// <summary>
    /// Comparator for DriverPropertyKeys.
    /// </summary>
    public class DriverPropertyKeyComparator : IEqualityComparer<DriverPropertyKey>
    {

        /// <summary>
        /// Gets a Comparator whose equality matches the equality
        /// operator of the object type.
        /// </summary>
        public static DriverPropertyKeyComparator Default
        {
            get
            {
                return s_DefaultInstance;
            }
        }

        /// <summary>
        /// Checks whether the specified DriverPropertyKeys are equal.
        /// </summary>
        /// <param name="x">The first DriverPropertyKey to compare.</param>
        /// <param name="y">The second DriverPropertyKey to compare.</param>
        public bool Equals(DriverPropertyKey x, DriverPropertyKey y)
        {
            // Same comparison as the connection comparator: direct enum equality with no boxing.
            return x == y;
        }

        /// <summary>
        /// Gets the hash code of the specified DriverPropertyKey.
        /// </summary>
        /// <param name="obj">The DriverPropertyKey to get the hash code of.</param>
        public int GetHashCode(DriverPropertyKey obj)
        {
            return obj.GetHashCode();
        }

        // Shared default instance.
        private static readonly DriverPropertyKeyComparator s_DefaultInstance =
            new DriverPropertyKeyComparator();
    }

    /// <summary>
    /// Comparator for EnvironmentPropertyKeys.
    /// </summary>
    public class EnvironmentPropertyKeyComparator : IEqualityComparer<EnvironmentPropertyKey>
    {
        /// <summary>
        /// Gets a Comparator whose equality matches the equality
        /// operator of the object type.
        /// </summary>
        public static EnvironmentPropertyKeyComparator Default
        {
            get
            {
                return s_DefaultInstance;
            }
        }

        /// <summary>
        /// Checks whether the specified EnvironmentPropertyKeys are equal.
        /// </summary>
        /// <param name="x">The first EnvironmentPropertyKey to compare.</param>
        /// <param name="y">The second EnvironmentPropertyKey to compare.</param>
        public bool Equals(EnvironmentPropertyKey x, EnvironmentPropertyKey y)
        {
            // Same comparison as the other key comparators: direct enum equality with no boxing.
            return x == y;
        }

        /// <summary>
        /// Gets the hash code of the specified EnvironmentPropertyKey.
        /// </summary>
        /// <param name="obj">The EnvironmentPropertyKey to get the hash code of.</param>
        public int GetHashCode(EnvironmentPropertyKey obj)
        {
            return obj.GetHashCode();
        }

        // Shared default instance.
        private static readonly EnvironmentPropertyKeyComparator s_DefaultInstance =
            new EnvironmentPropertyKeyComparator();
    }
}
