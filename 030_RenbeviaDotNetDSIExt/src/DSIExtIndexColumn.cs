using System;
using Renbevia.DotNetDSI.DataEngine;

namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// Wraps an IColumn and adds a sort order for use in index metadata. Every IColumn member
    /// except IsUnnamed and SortOrder forwards to the wrapped column.
    /// </summary>
    public class DSIExtIndexColumn : IColumn, IDisposable
    {
        #region Data
        /// <summary>
        /// The Column.
        /// </summary>
        IColumn m_column;
        /// <summary>
        /// The sort order (ascending/descending).
        /// </summary>
        DSIExtColumnSortOrderType m_sortOrder;
        #endregion

        #region Constructors
        /// <summary>
        /// The sort order defaults to DSIEXT_SORT_UNSPECIFIED when none is given.
        /// </summary>
        public DSIExtIndexColumn(IColumn column)
        {
            // The wrapped column is not null-checked. A null column makes every forwarding
            // property throw NullReferenceException on its first read.
            m_column = column;
            m_sortOrder = DSIExtColumnSortOrderType.DSIEXT_SORT_UNSPECIFIED;
        }

        /// <summary>
        /// Use this overload when the index stores its values in a known order.
        /// </summary>
        public DSIExtIndexColumn(IColumn column, DSIExtColumnSortOrderType sortOrder)
        {
            // The reference is kept, not cloned. Later changes to the wrapped column show through
            // this wrapper.
            m_column = column;
            m_sortOrder = sortOrder;
        }
        #endregion

        #region IColumn implementation
        /// <summary>
        /// The column's catalog name.
        /// </summary>
        public string Catalog
        {
            get
            {
                // Pass-through. This wrapper changes no column metadata.
                return m_column.Catalog;
            }
        }

        /// <summary>
        /// Whether this column is an autounique column.
        /// </summary>
        public bool IsAutoUnique
        {
            get
            {
                return m_column.IsAutoUnique;
            }
        }

        /// <summary>
        /// Indicates whether the column is case-sensitive.
        /// </summary>
        public bool IsCaseSensitive
        {
            get
            {
                return m_column.IsCaseSensitive;
            }
        }

        /// <summary>
        /// Indicates whether the column value can be NULL.
        /// </summary>
        public Nullability IsNullable
        {
            get
            {
                return m_column.IsNullable;
            }
        }

        /// <summary>
        /// Indicates how the column can be used in a query predicate.
        /// </summary>
        public Searchable IsSearchable
        {
            get
            {
                return m_column.IsSearchable;
            }
        }

        /// <summary>
        /// Indicates whether the column can be a sort key.
        /// </summary>
        public bool IsSortable
        {
            get
            {
                return m_column.IsSortable;
            }
        }

        /// <summary>
        /// Indicates whether the column is an unnamed column.
        /// </summary>
        public bool IsUnnamed
        {
            get
            {
                // Computed from Name rather than forwarded, so a null or empty name counts as
                // unnamed even if the wrapped column reports otherwise.
                return string.IsNullOrEmpty(Name);
            }
        }

        /// <summary>
        /// Indicates whether the column is updatable.
        /// </summary>
        public Updatable IsUpdatable
        {
            get
            {
                return m_column.IsUpdatable;
            }
        }

        /// <summary>
        /// The column's label.
        /// </summary>
        public string Label
        {
            get
            {
                return m_column.Label;
            }
        }

        /// <summary>
        /// The column's name.
        /// </summary>
        public string Name
        {
            get
            {
                // Pass-through. This value is also what IsUnnamed tests.
                return m_column.Name;
            }
        }

        /// <summary>
        /// The column's schema name.
        /// </summary>
        public string Schema
        {
            get
            {
                return m_column.Schema;
            }
        }

        /// <summary>
        /// The column size.
        /// </summary>
        public long Size
        {
            get
            {
                // Pass-through. The wrapped column defines the units.
                return m_column.Size;
            }
        }

        /// <summary>
        /// The column's table name.
        /// </summary>
        public string TableName
        {
            get
            {
                return m_column.TableName;
            }
        }

        /// <summary>
        /// Describes how the column is sorted.
        /// </summary>
        public DSIExtColumnSortOrderType SortOrder
        {
            get
            {
                // The only state this wrapper adds. It is fixed at construction.
                return m_sortOrder;
            }
        }

        /// <summary>
        /// The column type metadata.
        /// </summary>
        public TypeMetadata TypeMetadata
        {
            get
            {
                // Pass-through, so the type matches the underlying table column.
                return m_column.TypeMetadata;
            }
        }

        /// <summary>
        /// Describes how a character string column compares to other character
        /// string columns.
        /// </summary>
        public CollatingCoercibility CollatingCoercibility
        {
            get
            {
                return m_column.CollatingCoercibility;
            }
        }

        /// <summary>
        /// The collating sequence of collatable columns, or null
        /// for non-collatable columns.
        /// </summary>
        public DSICollatingSequence CollatingSequence
        {
            get
            {
                // May be null for non-collatable columns, as the wrapped column reports it.
                return m_column.CollatingSequence;
            }
        }
        #endregion

        #region IDisposable implementation
        /// <summary>
        /// Disposes any resources owned by this object. Such resources
        /// include threads, locks, and child objects.
        /// </summary>
        public void Dispose()
        {
            // Nothing to dispose.
        }
        #endregion
    }
}
