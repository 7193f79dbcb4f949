/*
 * Exposes read-only metadata for one result column, such as the entries IResultSet lists in
 * SelectColumns: where the column comes from, its type and size, which operations it supports, and
 * its collation.
 */
using System;

namespace Renbevia.DotNetDSI.DataEngine
{
    public interface IColumn : IDisposable {

        #region Public Properties
        string Catalog {
            get;
        }
        bool IsAutoUnique {
            get;
        }
        bool IsCaseSensitive {
            get;
        }
        /// <summary>
        /// This uses Nullability rather than bool, so a column can also report Unknown.
        /// </summary>
        Nullability IsNullable {
            get;
        }
        Searchable IsSearchable {
            get;
        }
        bool IsSortable {
            get;
        }
        /// <summary>
        /// Updatable also allows Unknown besides ReadOnly and Write.
        /// </summary>
        Updatable IsUpdatable {
            get;
        }
        string Label {
            get;
        }
        string Name {
            get;
        }
        string Schema {
            get;
        }
        long Size {
            get;
        }
        string TableName {
            get;
        }
        TypeMetadata TypeMetadata {
            get;
        }
        CollatingCoercibility CollatingCoercibility {
            get;
        }
        DSICollatingSequence CollatingSequence {
            get;
        }
        #endregion
    }
}
