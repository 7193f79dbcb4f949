namespace Renbevia.DotNetDSIExt
{
    using System.Collections.Generic;

    /// <summary>
    /// An interface describing the index metadata for a particular
    /// index on a table.
    /// </summary>
    public interface IIndexMetadata
    {
        /// <summary>
        /// The name of the index
        /// </summary>
        string Name
        {
            get;
        }

        /// <summary>
        /// The type of index
        /// </summary>
        DSIExtIndexType Type
        {
            // INDEX_HASHED supports equality conditions only, INDEX_BTREE supports ranges as well,
            // and INDEX_CONTENT expects each indexed column to be a CLOB.
            get;
        }

        /// <summary>
        /// A description of the indexed columns making up the index.
        /// </summary>
        List<DSIExtIndexColumn> IndexedColumns
        {
            // The order of this list matters. CanIndexOnNull and the column map in
            // IUseableIndexMetadata use zero-based positions within this list, not table column
            // positions.
            get;
        }

        /// <summary>
        /// Indicates whether the index is the primary key of the source table
        /// </summary>
        bool IsPrimaryKey
        {
            get;
        }

        /// <summary>
        /// Indicates whether the index is sorted.
        /// </summary>
        bool IsSorted
        {
            get;
        }

        /// <summary>
        /// Indicates whether the index is unique
        /// </summary>
        bool IsUnique
        {
            get;
        }

        /// <summary>
        /// Serves as a sanity check, where false indicates that this index is not a
        /// a useable index for whatever reason.
        /// </summary>
        bool IsUseable
        {
            // False marks an index that cannot be used, so check this before relying on
            // GetAsUseableIndexMetadata.
            get;
        }

        /// <summary>
        /// Returns this index as an IUseableIndexMetadata.
        /// </summary>
        IUseableIndexMetadata GetAsUseableIndexMetadata();
    }
}
