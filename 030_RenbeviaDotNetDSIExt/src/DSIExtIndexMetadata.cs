using System;
using System.Collections.Generic;

namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// This class is a concrete implementation of the IIndexMetadata
    /// abstract class.
    /// </summary>
    public class DSIExtIndexMetadata : IIndexMetadata
    {
        #region Data

        /// <summary>
        /// The name of the index. If the index is unnamed, return the name
        /// of the index as reported by SQLIndexes.
        /// </summary>
        private string m_name;

        /// <summary>
        /// The type of the index.
        /// </summary>
        private DSIExtIndexType m_type;

        /// <summary>
        /// The list of columns that the index is on.
        /// </summary>
        private List<DSIExtIndexColumn> m_columns;

        /// <summary>
        /// Whether this index is a primary key or not.
        /// </summary>
        private bool isPrimaryKey;

        /// <summary>
        /// Whether this index is unique or not.
        /// </summary>
        private bool isUnique;

        /// <summary>
        /// Whether this index is sorted or not.
        /// </summary>
        private bool isSorted;

        #endregion

        #region Constructors

        /// <summary>
        /// Constructor that takes index information to initialize the index
        /// metadata.
        /// </summary>
        /// <param name="name">The index's name. Cannot be empty, can be NULL.</param>
        /// <param name="type">The type of the index.</param>
        /// <param name="columns">The list of columns that the index is on.
        /// Ordered.</param>
        public DSIExtIndexMetadata(string name, DSIExtIndexType type,
            List<DSIExtIndexColumn> columns)
        {
            // The name may be null. The columns list is kept by reference, and its order is the
            // key order of the index.
            m_name = name;
            m_type = type;
            m_columns = columns;
            // All flags start false. Callers must set them after construction to describe a
            // primary, unique or sorted index.
            isPrimaryKey = false;
            isUnique = false;
            isSorted = false;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Gets the index name for this index.
        /// </summary>
        public string Name
        {
            // Read-only. The name is fixed at construction, and the list's name lookup depends on
            // it.
            get { return m_name; }
        }

        /// <summary>
        /// Indicates the type of index.
        /// </summary>
        public DSIExtIndexType Type
        {
            get
            {
                return m_type;
            }
            set
            {
                // Settable after construction, unlike Name and the column list.
                m_type = value;
            }
        }

        /// <summary>
        /// Gets the list of columns that this index is on.
        /// </summary>
        public List<DSIExtIndexColumn> IndexedColumns
        {
            get
            {
                // Returns the stored list itself, so callers can change the columns in place.
                return m_columns;
            }
        }

        /// <summary>
        /// Indicates whether the index is a primary key on the base table.
        /// </summary>
        public bool IsPrimaryKey
        {
            get
            {
                return isPrimaryKey;
            }
            set
            {
                // This is not tied to IsUnique. Setting a primary key does not mark the index
                // unique.
                isPrimaryKey = value;
            }
        }

        /// <summary>
        /// Indicates whether the index physically sorted.
        /// </summary>
        public bool IsSorted
        {
            get
            {
                return isSorted;
            }
            set
            {
                isSorted = value;
            }
        }

        /// <summary>
        /// Indicates whether the index is unique.
        /// Setter for setting whether this index is unique.
        /// </summary>
        /// <value>Whether this index is unique.</value>
        public bool IsUnique
        {
            get
            {
                return isUnique;
            }
            set
            {
                isUnique = value;
            }
        }

        /// <summary>
        /// This DSI does not support the building of an IUseableIndexMetadata.
        /// </summary>
        public bool IsUseable
        {
            get
            {
                // Always false for this class.
                return false;
            }
        }
      
        #endregion

        #region Public Methods

        /// <summary>
        /// This function returns the IIndexMetadata object as a
        /// IUseableIndexMetadata object, to be used when
        /// TDSXS would like to USE this index.
        /// <remarks>Since the DSI does not support this conversion, null will
        /// be returned.</remarks>
        /// </summary>
        /// <returns>An IUseableIndexMetadata object which describes the Index
        /// metadata in a useful format or null.</returns>
        public IUseableIndexMetadata GetAsUseableIndexMetadata()
        {
            // This class does not implement IUseableIndexMetadata, so the cast returns null unless
            // a subclass adds that interface.
            return this as IUseableIndexMetadata;
        }

        #endregion
    }
}
