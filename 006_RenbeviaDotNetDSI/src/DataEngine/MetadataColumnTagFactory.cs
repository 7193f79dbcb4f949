/*
 * Maps a metadata source ID to the ordered list of column tags used by that source. GetSourceTags
 * is the only public entry point. It switches on the ID and calls one private builder per source.
 * Every builder constructs a new List on each call, so nothing is cached or shared between
 * callers, and a caller may change the returned list without affecting later calls. No state is
 * kept, so calls can come in any order. An ID with no case raises ArgumentOutOfRangeException
 * rather than returning an empty list.
 */
using System;
using System.Collections.Generic;

namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Stateless static class. The tag lists exist only inside the builder methods below, so a new
    /// source needs both a new builder and a matching case in GetSourceTags before it can be
    /// returned.
    /// </summary>
    public static class MetadataColumnTagFactory
    {
        /// <summary>
        /// Gets a list of column tags associated with a given source ID.
        /// </summary>
        /// <param name="sourceID">The source ID to get tags for.</param>
        /// <returns>The tags.</returns>
        public static IList<MetadataSourceColumnTag> GetSourceTags(MetadataSourceID sourceID)
        {
            // Each of the fourteen named cases returns immediately, so nothing falls through and
            // the order of the cases has no effect on the result.
            switch (sourceID)
            {
                // The one-tag sources are CatalogOnly, SchemaOnly and TableTypeOnly. Each yields a
                // single-element list, for example CatalogOnly gives [CATALOG_NAME].
                case MetadataSourceID.CatalogOnly:
                    return GetCatalogOnlyTags();
                case MetadataSourceID.ColumnPrivileges:
                    return GetColumnPrivilegesTags();
                case MetadataSourceID.Columns:
                    return GetColumnsTags();
                case MetadataSourceID.ForeignKeys:
                    return GetForeignKeysTags();
                case MetadataSourceID.PrimaryKeys:
                    return GetPrimaryKeysTags();
                case MetadataSourceID.ProcedureColumns:
                    return GetProcedureColumnsTags();
                case MetadataSourceID.Procedures:
                    return GetProceduresTags();
                case MetadataSourceID.SchemaOnly:
                    return GetSchemaOnlyTags();
                case MetadataSourceID.SpecialColumns:
                    return GetSpecialColumnsTags();
                case MetadataSourceID.Statistics:
                    return GetStatisticsTags();
                case MetadataSourceID.TablePrivileges:
                    return GetTablePrivilegesTags();
                case MetadataSourceID.Tables:
                    return GetTablesTags();
                case MetadataSourceID.TableTypeOnly:
                    return GetTableTypeOnlyTags();
                case MetadataSourceID.TypeInfo:
                    return GetTypeInfoTags();
                default:
                    // Reached for any value that has no case above, such as an integer cast to
                    // MetadataSourceID. The exception is created without a parameter name or
                    // message, so callers see only its type.
                    throw new ArgumentOutOfRangeException();
            }
        }

        /// <summary>
        /// Gets the column tags used in the CatalogOnly metadata.
        /// </summary>
        /// <returns>The tags.</returns>
        private static IList<MetadataSourceColumnTag> GetCatalogOnlyTags()
        {
            // A new list is built on every call. A caller that adds or removes tags therefore does
            // not change what the next call returns.
            return new List<MetadataSourceColumnTag>
            {
                MetadataSourceColumnTag.CATALOG_NAME
            };
        }

        /// <summary>
        /// Gets the column tags used in the ColumnPrivileges metadata.
        /// </summary>
        /// <returns>The tags.</returns>
        private static IList<MetadataSourceColumnTag> GetColumnPrivilegesTags()
        {
            // Eight tags. This is the TablePrivileges list with COLUMN_NAME inserted at index 3,
            // between TABLE_NAME and GRANTOR, which moves every later tag one position further on.
            return new List<MetadataSourceColumnTag>
            {
                MetadataSourceColumnTag.CATALOG_NAME,
                MetadataSourceColumnTag.SCHEMA_NAME,
                MetadataSourceColumnTag.TABLE_NAME,
                MetadataSourceColumnTag.COLUMN_NAME,
                MetadataSourceColumnTag.GRANTOR,
                MetadataSourceColumnTag.GRANTEE,
                MetadataSourceColumnTag.PRIVILEGE,
                MetadataSourceColumnTag.ISGRANTABLE
            };
        }

        /// <summary>
        /// Gets the column tags used in the Columns metadata.
        /// </summary>
        /// <returns>The tags.</returns>
        private static IList<MetadataSourceColumnTag> GetColumnsTags()
        {
            // Eighteen tags in a fixed order. For example, COLUMN_NAME is at index 3, DATA_TYPE at
            // 4, DATA_TYPE_NAME at 5 and ORDINAL_POSITION at 16. ProcedureColumns repeats this
            // list except at index 2.
            return new List<MetadataSourceColumnTag>
            {
                MetadataSourceColumnTag.CATALOG_NAME,
                MetadataSourceColumnTag.SCHEMA_NAME,
                MetadataSourceColumnTag.TABLE_NAME,
                MetadataSourceColumnTag.COLUMN_NAME,
                MetadataSourceColumnTag.DATA_TYPE,
                MetadataSourceColumnTag.DATA_TYPE_NAME,
                MetadataSourceColumnTag.COLUMN_SIZE,
                MetadataSourceColumnTag.BUFFER_LENGTH,
                MetadataSourceColumnTag.DECIMAL_DIGITS,
                MetadataSourceColumnTag.NUM_PREC_RADIX,
                MetadataSourceColumnTag.NULLABLE,
                MetadataSourceColumnTag.REMARKS,
                MetadataSourceColumnTag.COLUMN_DEF,
                MetadataSourceColumnTag.SQL_DATA_TYPE,
                MetadataSourceColumnTag.SQL_DATETIME_SUB,
                MetadataSourceColumnTag.CHAR_OCTET_LENGTH,
                MetadataSourceColumnTag.ORDINAL_POSITION,
                MetadataSourceColumnTag.IS_NULLABLE
            };
        }

        /// <summary>
        /// Gets the column tags used in the ForeignKeys metadata.
        /// </summary>
        /// <returns>The tags.</returns>
        private static IList<MetadataSourceColumnTag> GetForeignKeysTags()
        {
            // Fourteen tags. The first four are the PRIMARY_KEY_* catalog, schema, table and
            // column tags, followed by the four matching FOREIGN_KEY_* tags. Then come KEY_SEQ,
            // the update and delete rules, both key names, and finally DEFERRABILITY.
            return new List<MetadataSourceColumnTag>
            {
                MetadataSourceColumnTag.PRIMARY_KEY_CATALOG_NAME,
                MetadataSourceColumnTag.PRIMARY_KEY_SCHEMA_NAME,
                MetadataSourceColumnTag.PRIMARY_KEY_TABLE_NAME,
                MetadataSourceColumnTag.PRIMARY_KEY_COLUMN_NAME,
                MetadataSourceColumnTag.FOREIGN_KEY_CATALOG_NAME,
                MetadataSourceColumnTag.FOREIGN_KEY_SCHEMA_NAME,
                MetadataSourceColumnTag.FOREIGN_KEY_TABLE_NAME,
                MetadataSourceColumnTag.FOREIGN_KEY_COLUMN_NAME,
                MetadataSourceColumnTag.KEY_SEQ,
                MetadataSourceColumnTag.FOREIGN_KEY_UPDATE_RULE,
                MetadataSourceColumnTag.FOREIGN_KEY_DELETE_RULE,
                MetadataSourceColumnTag.FOREIGN_KEY_NAME,
                MetadataSourceColumnTag.PRIMARY_KEY_NAME,
                MetadataSourceColumnTag.DEFERRABILITY
            };
        }

        /// <summary>
        /// Gets the column tags used in the PrimaryKeys metadata.
        /// </summary>
        /// <returns>The tags.</returns>
        private static IList<MetadataSourceColumnTag> GetPrimaryKeysTags()
        {
            // Six tags, all of which also appear in ForeignKeys but at other positions. KEY_SEQ is
            // at index 4 here but at index 8 there, and PRIMARY_KEY_NAME is at 5 here but at 12
            // there, so an index cannot be carried from one source to the other.
            return new List<MetadataSourceColumnTag>
            {
                MetadataSourceColumnTag.PRIMARY_KEY_CATALOG_NAME,
                MetadataSourceColumnTag.PRIMARY_KEY_SCHEMA_NAME,
                MetadataSourceColumnTag.PRIMARY_KEY_TABLE_NAME,
                MetadataSourceColumnTag.PRIMARY_KEY_COLUMN_NAME,
                MetadataSourceColumnTag.KEY_SEQ,
                MetadataSourceColumnTag.PRIMARY_KEY_NAME
            };
        }

        /// <summary>
        /// Gets the column tags used in the ProcedureColumns metadata.
        /// </summary>
        /// <returns>The tags.</returns>
        private static IList<MetadataSourceColumnTag> GetProcedureColumnsTags()
        {
            // Matches the Columns list tag for tag except at index 2, which holds PROCEDURE_NAME
            // instead of TABLE_NAME. Both lists have 18 entries, so COLUMN_NAME is at index 3 and
            // IS_NULLABLE at index 17 in each.
            return new List<MetadataSourceColumnTag>
            {
                MetadataSourceColumnTag.CATALOG_NAME,
                MetadataSourceColumnTag.SCHEMA_NAME,
                MetadataSourceColumnTag.PROCEDURE_NAME,
                MetadataSourceColumnTag.COLUMN_NAME,
                MetadataSourceColumnTag.DATA_TYPE,
                MetadataSourceColumnTag.DATA_TYPE_NAME,
                MetadataSourceColumnTag.COLUMN_SIZE,
                MetadataSourceColumnTag.BUFFER_LENGTH,
                MetadataSourceColumnTag.DECIMAL_DIGITS,
                MetadataSourceColumnTag.NUM_PREC_RADIX,
                MetadataSourceColumnTag.NULLABLE,
                MetadataSourceColumnTag.REMARKS,
                MetadataSourceColumnTag.COLUMN_DEF,
                MetadataSourceColumnTag.SQL_DATA_TYPE,
                MetadataSourceColumnTag.SQL_DATETIME_SUB,
                MetadataSourceColumnTag.CHAR_OCTET_LENGTH,
                MetadataSourceColumnTag.ORDINAL_POSITION,
                MetadataSourceColumnTag.IS_NULLABLE
            };
        }

        /// <summary>
        /// Gets the column tags used in the Procedures metadata.
        /// </summary>
        /// <returns>The tags.</returns>
        private static IList<MetadataSourceColumnTag> GetProceduresTags()
        {
            // Eight tags. The three NUM_* counts sit between PROCEDURE_NAME and REMARKS, and
            // PROCEDURE_TYPE comes last.
            return new List<MetadataSourceColumnTag>
            {
                MetadataSourceColumnTag.CATALOG_NAME,
                MetadataSourceColumnTag.SCHEMA_NAME,
                MetadataSourceColumnTag.PROCEDURE_NAME,
                MetadataSourceColumnTag.NUM_INPUT_PARAMS,
                MetadataSourceColumnTag.NUM_OUTPUT_PARAMS,
                MetadataSourceColumnTag.NUM_RESULT_SETS,
                MetadataSourceColumnTag.REMARKS,
                MetadataSourceColumnTag.PROCEDURE_TYPE
            };
        }

        /// <summary>
        /// Gets the column tags used in the SchemaOnly metadata.
        /// </summary>
        /// <returns>The tags.</returns>
        private static IList<MetadataSourceColumnTag> GetSchemaOnlyTags()
        {
            // Single tag, in the same shape as the CatalogOnly and TableTypeOnly lists.
            return new List<MetadataSourceColumnTag>
            {
                MetadataSourceColumnTag.SCHEMA_NAME
            };
        }

        /// <summary>
        /// Gets the column tags used in the SpecialColumns metadata.
        /// </summary>
        /// <returns>The tags.</returns>
        private static IList<MetadataSourceColumnTag> GetSpecialColumnsTags()
        {
            // Eight tags ending with PSEUDO. Unlike the table-level sources, this list starts with
            // SCOPE and has no catalog, schema or table name tags, so COLUMN_NAME is at index 1
            // rather than 3.
            return new List<MetadataSourceColumnTag>
            {
                MetadataSourceColumnTag.SCOPE,
                MetadataSourceColumnTag.COLUMN_NAME,
                MetadataSourceColumnTag.DATA_TYPE,
                MetadataSourceColumnTag.DATA_TYPE_NAME,
                MetadataSourceColumnTag.COLUMN_SIZE,
                MetadataSourceColumnTag.BUFFER_LENGTH,
                MetadataSourceColumnTag.DECIMAL_DIGITS,
                MetadataSourceColumnTag.PSEUDO
            };
        }

        /// <summary>
        /// Gets the column tags used in the Statistics metadata.
        /// </summary>
        /// <returns>The tags.</returns>
        private static IList<MetadataSourceColumnTag> GetStatisticsTags()
        {
            // Thirteen tags. ORDINAL_POSITION (index 7) comes before COLUMN_NAME (index 8), the
            // reverse of Columns, where COLUMN_NAME is at index 3 and ORDINAL_POSITION at index
            // 16.
            return new List<MetadataSourceColumnTag>
            {
                MetadataSourceColumnTag.CATALOG_NAME,
                MetadataSourceColumnTag.SCHEMA_NAME,
                MetadataSourceColumnTag.TABLE_NAME,
                MetadataSourceColumnTag.NON_UNIQUE_INDEX,
                MetadataSourceColumnTag.INDEX_QUALIFIER,
                MetadataSourceColumnTag.INDEX_NAME,
                MetadataSourceColumnTag.INDEX_TYPE,
                MetadataSourceColumnTag.ORDINAL_POSITION,
                MetadataSourceColumnTag.COLUMN_NAME,
                MetadataSourceColumnTag.INDEX_SORT_SEQUENCE,
                MetadataSourceColumnTag.INDEX_CARDINALITY,
                MetadataSourceColumnTag.INDEX_PAGES,
                MetadataSourceColumnTag.INDEX_FILTER_CONDITION
            };
        }

        /// <summary>
        /// Gets the column tags used in the TablePrivileges metadata.
        /// </summary>
        /// <returns>The tags.</returns>
        private static IList<MetadataSourceColumnTag> GetTablePrivilegesTags()
        {
            // Seven tags: the ColumnPrivileges list without COLUMN_NAME. GRANTOR is therefore at
            // index 3 here but at index 4 in ColumnPrivileges.
            return new List<MetadataSourceColumnTag>
            {
                MetadataSourceColumnTag.CATALOG_NAME,
                MetadataSourceColumnTag.SCHEMA_NAME,
                MetadataSourceColumnTag.TABLE_NAME,
                MetadataSourceColumnTag.GRANTOR,
                MetadataSourceColumnTag.GRANTEE,
                MetadataSourceColumnTag.PRIVILEGE,
                MetadataSourceColumnTag.ISGRANTABLE
            };
        }

        /// <summary>
        /// Gets the column tags used in the Tables metadata.
        /// </summary>
        /// <returns>The tags.</returns>
        private static IList<MetadataSourceColumnTag> GetTablesTags()
        {
            // Five tags: the catalog, schema and table name tags, then TABLE_TYPE at index 3, with
            // REMARKS last.
            return new List<MetadataSourceColumnTag>
            {
                MetadataSourceColumnTag.CATALOG_NAME,
                MetadataSourceColumnTag.SCHEMA_NAME,
                MetadataSourceColumnTag.TABLE_NAME,
                MetadataSourceColumnTag.TABLE_TYPE,
                MetadataSourceColumnTag.REMARKS
            };
        }

        /// <summary>
        /// Gets the column tags used in the TableTypeOnly metadata.
        /// </summary>
        /// <returns>The tags.</returns>
        private static IList<MetadataSourceColumnTag> GetTableTypeOnlyTags()
        {
            // Holds only TABLE_TYPE, the same tag that the Tables list carries at index 3.
            return new List<MetadataSourceColumnTag>
            {
                MetadataSourceColumnTag.TABLE_TYPE
            };
        }

        /// <summary>
        /// Gets the column tags used in the TypeInfo metadata.
        /// </summary>
        /// <returns>The tags.</returns>
        private static IList<MetadataSourceColumnTag> GetTypeInfoTags()
        {
            // Nineteen tags, the longest list. It opens with DATA_TYPE_NAME and then DATA_TYPE,
            // the reverse of Columns, ProcedureColumns and SpecialColumns. It has no catalog,
            // schema or table name tags.
            return new List<MetadataSourceColumnTag>
            {
                MetadataSourceColumnTag.DATA_TYPE_NAME,
                MetadataSourceColumnTag.DATA_TYPE,
                MetadataSourceColumnTag.COLUMN_SIZE,
                MetadataSourceColumnTag.LITERAL_PREFIX,
                MetadataSourceColumnTag.LITERAL_SUFFIX,
                MetadataSourceColumnTag.CREATE_PARAM,
                MetadataSourceColumnTag.NULLABLE,
                MetadataSourceColumnTag.CASE_SENSITIVE,
                MetadataSourceColumnTag.SEARCHABLE,
                MetadataSourceColumnTag.UNSIGNED_ATTRIBUTE,
                MetadataSourceColumnTag.FIXED_PREC_SCALE,
                MetadataSourceColumnTag.AUTO_UNIQUE,
                MetadataSourceColumnTag.LOCAL_TYPE_NAME,
                MetadataSourceColumnTag.MINIMUM_SCALE,
                MetadataSourceColumnTag.MAXIMUM_SCALE,
                MetadataSourceColumnTag.SQL_DATA_TYPE,
                MetadataSourceColumnTag.SQL_DATETIME_SUB,
                MetadataSourceColumnTag.NUM_PREC_RADIX,
                MetadataSourceColumnTag.INTERVAL_PRECISION
            };
        }
    }
}
