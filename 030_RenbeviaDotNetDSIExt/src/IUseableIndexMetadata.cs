namespace Renbevia.DotNetDSIExt
{
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// An interface describing the index metadata for a particular
    /// index on a table.
    /// </summary>
    public interface IUseableIndexMetadata: IIndexMetadata
    {
        /// <summary>
        /// The name of the index
        /// </summary>
        new string Name { get; }

        /// <summary>
        /// The type of index
        /// </summary>
        new DSIExtIndexType Type { get; }

        /// <summary>
        /// A description of the indexed columns making up the index.
        /// </summary>
        new List<DSIExtIndexColumn> IndexedColumns { get; }

        /// <summary>
        /// Indicates whether the index is the primary key of the source table
        /// </summary>
        new bool IsPrimaryKey { get; }

        /// <summary>
        /// Indicates whether the index is sorted.
        /// </summary>
        new bool IsSorted { get; }

        /// <summary>
        /// Indicates whether the index is unique
        /// </summary>
        new bool IsUnique { get; }

        /// <summary>
        /// Indicates whether the index is useable.
        /// </summary>
        new bool IsUseable { get; }

        /// <summary>
        /// Determines whether the index can have null values. If the index
        /// cannot have null values, any IsNull or NOT IsNull predicate should
        /// result in IIndexCondition.SetImpossible being called.
        ///
        /// Note columnIndex refers to the index within IndexedColumns, not to the index of the column in the table.
        /// </summary>
        /// <param name="columnIndex">The zero-based index of the indexed column in question</param>
        /// <returns>true if the index can have null values, false otherwise</returns>
        bool CanIndexOnNull(UInt16 columnIndex);

        /// <summary>
        /// Returns true if this index can fetch table bookmarks, and this is enabled.
        /// </summary>
        bool CanProduceTableBookmarks { get; }

        /// <summary>
        /// A list of ordinals of the columns that will be returned if the index is read.  If the
        /// index is a full-text index, IndexColumnNames may not cover all columns returned from the query.
        /// </summary>
        List<UInt16> IncludedColumnOrdinals { get; }

        /// <summary>
        /// Maps the table column indices requested by the user to their respective indices from the index columns.
        ///
        /// If the same column maps to several indices  the one that is closer to the beginning of the index is used.
        ///
        /// Note the zero-based column index means the index within the table, not IndexedColumns.
        /// </summary>
        Dictionary<UInt16, UInt16> GetTableColumnToIndexColumnMap { get; }

        /// <summary>
        /// Determines whether or not this index supports a condition on a certain column index, for a certain type.
        /// This is useful primarily for content indices.
        ///
        /// Other indices do not have other conditions besides equality, &lt;, &lt;=, &gt;, &gt;=, IS NULL, IS NOT NULL.
        ///
        /// @param type The condition to be tested
        /// @param columnIndex The index of the column to apply the condition too.
        /// </summary>
        bool IsConditionTypeSupported(DSIExtColumnConditionType type, UInt16 columnIndex);

        /// <summary>
        /// This method gets whether the index supports the bookmark comparator
        /// </summary>
        bool IsInBookmarkComparatorOrder { get; }

        /// <summary>
        /// Specify whether the SQLEngine should perform searched-updates or positioned-updates.
        /// </summary>
        DSIExtDMLSupportType UpdateSupport { get; }

        /// <summary>
        /// Specify whether the SQLEngine should perform searched-deletes or postitioned-deletes.
        /// </summary>
        DSIExtDMLSupportType DeleteSupport { get; }
    }
}
