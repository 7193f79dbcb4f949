using System;
using System.Collections.Generic;
using System.Linq;

namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// A class used to represent a key that has one or more segments.
    /// </summary>
    public class DSIExtIndexKey
    {
       #region Fields

        /// <summary>
        /// The caller's list, kept by reference. Segment i is the value for the i-th indexed
        /// column.
        /// </summary>
        private List<object> m_segments;

        #endregion

        #region Constructors

        /// <summary>
        /// Constructor for the DSIExtIndexKey class.
        /// </summary>
        /// <param name="segments">The list of segments represented by this IndexKey.</param>
        public DSIExtIndexKey(List<object> segments)
        {
            // Null is rejected, but an empty list is allowed, giving Count 0.
            if(segments == null)
            {
                throw new ArgumentNullException();
            }
            // Not copied, so changes to the caller's list change this key.
            m_segments = segments;
        }
        #endregion Constructors

        #region Properties

        /// <summary>
        /// Returns the number of segments in the key.
        /// </summary>
        public int Count
        {
            get
            {
                // Follows the live list, so it changes if the caller's list changes.
                return m_segments.Count;
            }
        }
        #endregion Properties

        #region Methods

        /// <summary>
        /// Returns the segment at the given zero-based position in the list of
        /// segments.
        /// </summary>
        /// <param name="segmentIndex">The zero-based position in the key.</param>
        /// <returns>The segment that is stored at segmentIndex.</returns>
        public object Segment(int segmentIndex)
        {
            // Only the upper bound is checked here. For example, with 3 segments, index 3 throws
            // and index 2 returns the last segment.
            if (segmentIndex >= m_segments.Count)
            {
                throw new ArgumentOutOfRangeException();
            }
            // On a List, ElementAt goes to the indexer, so this is a constant-time lookup.
            return m_segments.ElementAt(segmentIndex);
        }
        #endregion Methods
    }
}
