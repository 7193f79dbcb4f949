using System;
using System.Collections.Generic;
using System.Linq;

namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// This is an implementation of an index metadata list.
    /// This implementation uses a list to store the information.
    /// </summary>
    public class DSIExtIndexMetadataList : IIndexMetadataList
    {
        #region Data members
        /// <summary>
        /// Whether this list has case sensitive index names.
        /// </summary>
        private bool m_isIndexNameCaseSensitive;
        /// <summary>
        /// The list of IIndexMetadata.
        /// </summary>
        private List<IIndexMetadata> m_indexMetadataList;

        #endregion

        #region Constructor

        /// <summary>
        /// Constructor for the DSIExtIndexMetadataList class, instantiates an
        /// instance member m_indexMetadataList.
        /// </summary>
        public DSIExtIndexMetadataList()
        {
            // Empty list. Names are compared case-insensitively by default.
            m_indexMetadataList = new List<IIndexMetadata>();
            m_isIndexNameCaseSensitive = false;
        }

        /// <summary>
        /// Constructor for the DSIExtIndexMetadataList class, instantiates an
        /// instance member m_indexMetadataList.
        /// </summary>
        /// <param name="isIndexNameCaseSensitive">Whether this
        /// list has case sensitive index names.</param>
        public DSIExtIndexMetadataList(bool isIndexNameCaseSensitive)
        {
            // The flag decides whether lookups and removals by name compare with Ordinal or
            // OrdinalIgnoreCase.
            m_indexMetadataList = new List<IIndexMetadata>();
            m_isIndexNameCaseSensitive = isIndexNameCaseSensitive;
        }

        /// <summary>
        /// Constructor for the DSIExtIndexMetadataList class, instantiates an
        /// instance member m_indexMetadataList from another list.
        /// </summary>
        /// <param name="indexMetadataList">The list of IIndexMetadata.</param>
        public DSIExtIndexMetadataList(List<IIndexMetadata> indexMetadataList)
        {
            // Keeps the caller's list by reference, and names are case-insensitive. A null list
            // makes later calls throw.
            m_indexMetadataList = indexMetadataList;
            m_isIndexNameCaseSensitive = false;
        }

        /// <summary>
        /// Constructor for the DSIExtIndexMetadataList class, instantiates an
        /// instance member m_indexMetadataList from another list.
        /// </summary>
        /// <param name="indexMetadataList">The list of IIndexMetadata.</param>
        /// <param name="isIndexNameCaseSensitive">Whether this
        /// list has case sensitive index names.</param>
        public DSIExtIndexMetadataList(List<IIndexMetadata> indexMetadataList, bool isIndexNameCaseSensitive)
        {
            // Shares the caller's list. Adds and removes here change that list too.
            m_indexMetadataList = indexMetadataList;
            m_isIndexNameCaseSensitive = isIndexNameCaseSensitive;
        }
        #endregion

        #region Public Methods

        /// <summary>
        /// Gets the number of indexes in this list.
        /// </summary>
        /// <returns>The number of indexes in this list.</returns>
        public int Count
        {
            get
            {
                // Counts every entry, duplicates included.
                return m_indexMetadataList.Count;
            }
        }

        /// <summary>
        /// Adds an instance of metadata to this list.
        /// </summary>
        /// <param name="indexMetadata">The IIndexMetadata to be added to this list.</param>
        public void AddIndexMetadata(IIndexMetadata indexMetadata)
        {
            // No check for null or for duplicate names. With duplicates, name lookups find the
            // first match only.
            m_indexMetadataList.Add(indexMetadata);
        }

        /// <summary>
        /// Returns an object describing metadata for the requested index.
        /// </summary>
        /// <param name="index">The position of the desired index in the index list.</param>
        /// <returns>An object describing metadata for the requested index.</returns>
        public IIndexMetadata IndexMetadata(int index)
        {
            // Only the upper bound is checked here. For example, Count 2 allows indexes 0 and 1,
            // and 2 throws.
            if (index >= m_indexMetadataList.Count)
            {
                throw new ArgumentOutOfRangeException();
            }
            // ElementAt on a List uses the indexer, so this is constant time.
            return m_indexMetadataList.ElementAt(index);
        }

        /// <summary>
        /// Returns the metadata for the named index.
        /// </summary>
        /// <param name="indexName">The name of the index to get metadata about.</param>
        /// <returns>An object describing metadata for the requested index, or null if there is no such index.</returns>
        public IIndexMetadata IndexMetadata(string indexName)
        {
            IIndexMetadata obj;
            // Linear scan in insertion order. The first name match wins.
            foreach (IIndexMetadata obj1 in m_indexMetadataList)
            {
                obj = obj1 as IIndexMetadata;
                // NameComparison applies the case rule chosen at construction. Two null names
                // compare equal.
                if (string.Equals(obj.Name, indexName, NameComparison))
                {
                    return obj;
                }
            }
            // A missing name returns null rather than throwing, unlike the lookup by position.
            return null;
        }

        /// <summary>
        /// Removes an instance of metadata at a ceratin index from this list.
        /// </summary>
        /// <param name="index">The position of the desired index in the index list.</param>
        /// <returns>IIndexMetadata object which was removed.</returns>
        public IIndexMetadata RemoveIndexMetadata(int index)
        {
            // Same bounds rule as the lookup by position. Later entries shift down by one after a
            // removal.
            if (index >= m_indexMetadataList.Count)
            {
                throw new ArgumentOutOfRangeException();
            }
            // Read before RemoveAt, because the slot holds the next entry afterwards.
            IIndexMetadata obj = m_indexMetadataList.ElementAt(index);
            m_indexMetadataList.RemoveAt(index);
            return obj;
        }
        
        /// <summary>
        /// Removes the instance of metadata with the given name from this list.
        /// </summary>
        /// <param name="indexName">The index name of the index to be removed from this list.</param>
        /// <returns>IIndexMetadata object which was removed.</returns>
        public IIndexMetadata RemoveIndexMetadata(string indexName)
        {
            IIndexMetadata obj = null;
            // Stops at the first match, so duplicate names need one call each to remove.
            for (int i = 0; i < m_indexMetadataList.Count; i++)
            {
                IIndexMetadata obj_i = m_indexMetadataList.ElementAt(i);
                if (string.Equals(obj_i.Name, indexName, NameComparison))
                {
                    obj = obj_i;
                    m_indexMetadataList.RemoveAt(i);
                    break;
                }
            }
            // Null when no entry matched, and the list is then unchanged.
            return obj;
        }
        #endregion

        #region Private Methods

        /// <summary>
        /// The comparison used for index names.
        /// </summary>
        private StringComparison NameComparison
        {
            get
            {
                // Ordinal comparisons use no culture, so lookups do not vary with the machine's
                // locale.
                return m_isIndexNameCaseSensitive ?
                    StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase;
            }
        }
        #endregion
    }
}
