using System.Collections.Generic;
using Renbevia.DotNetDSI.DataEngine.Filters;
using Renbevia.DotNetDSI.Properties;

namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Creates the <see cref="IFilter"/> and restrictions for a given <see cref="MetadataSourceID"/> and filter values.
    /// </summary>
    internal class DSIMetadataFilterFactory
    {
        private bool m_PerformFiltering;
        
        internal DSIMetadataFilterFactory(bool performFiltering)
        {
            m_PerformFiltering = performFiltering;
        }

        /// <summary>
        /// Create the filters and restrictions for the given metadata source id and filter values.
        /// </summary>
        /// <param name="metadataSourceID">The metadata source id.</param>
        /// <param name="filterValues">The filter values.</param>
        /// <param name="escapeChar">The escape character associated with the connection.</param>
        /// <param name="identifierQuoteChar">The identifier quote character associated with the connection.</param>
        /// <param name="filterAsIdentifier">Specifies whether a string filter should be performed as an identifer.</param>
        /// <param name="filters">The out list of filters.</param>
        /// <param name="restrictions">The out list of restrictions.</param>
        /// <param name="environment">The environment.</param>
        public void CreateFilters(
            MetadataSourceID metadataSourceID,
            IList<object> filterValues,
            string escapeChar,
            string identifierQuoteChar,
            bool filterAsIdentifier,
            out IList<IFilter> filters,
            out IDictionary<MetadataSourceColumnTag, string> restrictions,
            IEnvironment environment = null)
        {
            // A new FilterCreator per call keeps the running filter-value index from carrying over
            // between calls.
            new FilterCreator(filterValues, escapeChar, identifierQuoteChar, filterAsIdentifier, m_PerformFiltering, environment).CreateFilters(metadataSourceID, out filters, out restrictions);
        }

        /// <summary>
        /// The FilterCreator creates the filters and restrictions.
        /// </summary>
        private class FilterCreator
        {
            private bool performFiltering;

            /// <summary>
            /// The values to use when creating filters.
            /// </summary>
            private IList<object> filterValues;

            /// <summary>
            /// The filters to return.
            /// </summary>
            private IList<IFilter> filters = new List<IFilter>();

            /// <summary>
            /// The restrictions to return.
            /// </summary>
            private IDictionary<MetadataSourceColumnTag, string> restrictions =
                new Dictionary<MetadataSourceColumnTag, string>(MetadataSourceColumnTagComparator.Default);

            /// <summary>
            /// The index of the filter value to get next.
            /// </summary>
            private int filterValueIndex;

            /// <summary>
            /// The escape character associated with the connection.
            /// </summary>
            private string escapeChar;

            /// <summary>
            /// The identifier quote character associated with the connection.
            /// </summary>
            private string identifierQuoteChar;

            /// <summary>
            /// Specifies whether a string filter should be performed as an identifer.
            /// </summary>
            private bool filterAsIdentifier;

            /// <summary>
            /// The API type being used to communicate with the driver.
            /// </summary>
            private int apiType;

            /// <summary>
            /// The ODBC version being used to communicate with the driver.
            /// </summary>
            private int apiVersion;

            public FilterCreator(IList<object> filterValues, string escapeChar, string identifierQuoteChar, bool filterAsIdentifier, bool performFiltering, IEnvironment environment)
            {
                this.performFiltering = performFiltering;
                this.filterValues = filterValues;
                this.escapeChar = escapeChar;
                this.identifierQuoteChar = identifierQuoteChar;
                this.filterAsIdentifier = filterAsIdentifier;

                if (null != environment)
                {
                    // Both casts assume the environment properties are boxed as int.
                    this.apiType = (int)environment.GetProperty(EnvironmentPropertyKey.DSI_ENV_DATA_ACCESS_API);
                    this.apiVersion = (int)environment.GetProperty(EnvironmentPropertyKey.DSI_ENV_ODBC_VERSION);
                }
                else
                {
                    // With no environment, 3.x behaviour is assumed, which enables catalog pattern
                    // filtering for Tables.
                    this.apiType = 0;
                    this.apiVersion = 3;
                }
            }

            public void CreateFilters(
                MetadataSourceID metadataSourceID,
                out IList<IFilter> filters,
                out IDictionary<MetadataSourceColumnTag, string> restrictions)
            {
                // Each Create method consumes filterValues in order, so the order of Add calls in
                // it must match the order the caller supplies the values in.
                switch(metadataSourceID)
                {
                    case MetadataSourceID.CatalogSchemaOnly:
                        CreateCatalogSchemaOnlyFilters();
                        break;
                    case MetadataSourceID.ColumnPrivileges:
                        CreateColumnPrivilegesFilters();
                        break;
                    case MetadataSourceID.Columns:
                        CreateColumnsFilters();
                        break;
                    case MetadataSourceID.ForeignKeys:
                        CreateForeignKeysFilters();
                        break;
                    case MetadataSourceID.PrimaryKeys:
                        CreatePrimaryKeysFilters();
                        break;
                    case MetadataSourceID.ProcedureColumns:
                        CreateProcedureColumnsFilters();
                        break;
                    case MetadataSourceID.Procedures:
                        CreateProceduresFilters();
                        break;
                    case MetadataSourceID.SpecialColumns:
                        CreateSpecialColumnsFilters();
                        break;
                    case MetadataSourceID.Statistics:
                        CreateStatisticsFilters();
                        break;
                    case MetadataSourceID.TablePrivileges:
                        CreateTablePrivilegesFilters();
                        break;
                    case MetadataSourceID.Tables:
                        CreateTablesFilters();
                        break;
                    case MetadataSourceID.TypeInfo:
                        CreateTypeInfoFilters();
                        break;
                    // MetadataSourceID.CatalogOnly, SchemaOnly and TableTypeOnly don't generate any filters
                    case MetadataSourceID.CatalogOnly:
                    case MetadataSourceID.SchemaOnly:
                    case MetadataSourceID.TableTypeOnly:
                        break;
                    default: throw ExceptionBuilder.CreateException(Resources.INVALID_METADATA_ID);
                }

                // Both out lists are always assigned; they stay empty for the sources that take no
                // filters.
                filters = this.filters;
                restrictions = this.restrictions;
            }

            /// <summary>
            /// Adds a restriction for a filter value.
            /// </summary>
            /// <param name="columnTag">The column tag that the restriction is associated with.</param>
            /// <param name="value">The value of the restriction.</param>
            private void AddRestriction(MetadataSourceColumnTag columnTag, object value)
            {
                if (null != value)
                {
                    // Dictionary.Add throws if the same column tag is restricted twice within one
                    // call.
                    this.restrictions.Add(columnTag, value.ToString());
                }
            }

            /// <summary>
            /// Retrieves the next filter value.
            /// </summary>
            private object GetNextFilterValue()
            {
                // Note: For performance reasons we don't check the size of the collection.
                return this.filterValues[this.filterValueIndex++];
            }

            /// <summary>
            /// Reads the next value without consuming it, so the following Add method still gets
            /// it.
            /// </summary>
            private object PeekNextFilterValue()
            {
                // Note: For performance reasons we don't check the size of the collection.
                return this.filterValues[this.filterValueIndex];
            }

            /// <summary>
            /// Adds a filter that filters based on an empty string.
            /// </summary>
            /// <param name="columnTag">The column tag associated with the filter.</param>
            private void AddIsNullOrEmptyFilter(MetadataSourceColumnTag columnTag)
            {
                object value = GetNextFilterValue();
                this.filters.Add(new IsNullOrEmptyFilter(columnTag));
                // Note: Adding the restriction of "" to a "" value works according to spec.
                AddRestriction(columnTag, value);
            }

            /// <summary>
            /// Adds a filter that filters based an identifier filter.
            /// </summary>
            /// <param name="columnTag">The column tag associated with the filter.</param>
            private void AddIdentifierFilter(MetadataSourceColumnTag columnTag)
            {
                object value = GetNextFilterValue();
                this.filters.Add(new IdentifierFilter(columnTag, value, this.identifierQuoteChar));
                AddRestriction(columnTag, value);
            }

            /// <summary>
            /// Adds a filter that filters based on an exact string match or a pattern match
            /// (if contains percent).
            /// </summary>
            /// <param name="columnTag">The column tag associated with the filter.</param>
            private void AddPatternFilter(MetadataSourceColumnTag columnTag)
            {
                if (this.filterAsIdentifier)
                {
                    AddIdentifierFilter(columnTag);
                }
                else
                {
                    object value = GetNextFilterValue();

                    StringPatternFilter filter = new StringPatternFilter(columnTag, value, this.escapeChar);
                    this.filters.Add(filter);

                    // A pattern is left out of the restrictions only when this layer filters rows
                    // itself; otherwise the raw value is passed on to the metadata source.
                    if (!filter.HasPatternFilter || !performFiltering)
                    {
                        AddRestriction(columnTag, value);
                    }
                }
            }

            /// <summary>
            /// Adds a filter that filters based on an exact string match.
            /// </summary>
            /// <param name="columnTag">The column tag associated with the filter.</param>
            private void AddStringFilter(MetadataSourceColumnTag columnTag)
            {
                if (this.filterAsIdentifier)
                {
                    AddIdentifierFilter(columnTag);
                }
                else
                {
                    object value = GetNextFilterValue();
                    this.filters.Add(new StringFilter(columnTag, value));
                    AddRestriction(columnTag, value);
                }
            }

            /// <summary>
            /// Adds a filter that matches any string in a comma separated value string.
            /// </summary>
            /// <param name="columnTag">The column tag associated with the filter.</param>
            private void AddStringListFilter(MetadataSourceColumnTag columnTag, bool addRestriction)
            {
                object value = GetNextFilterValue();

                this.filters.Add(new StringListFilter(columnTag, value));

                if (addRestriction)
                {
                    AddRestriction(columnTag, value);
                }
            }

            /// <summary>
            /// Adds a filter that filters based on an object value match.
            /// </summary>
            /// <param name="columnTag">The column tag associated with the filter.</param>
            private void AddObjectFilter(MetadataSourceColumnTag columnTag)
            {
                object value = GetNextFilterValue();
                this.filters.Add(new ObjectFilter(columnTag, value));
                AddRestriction(columnTag, value);
            }

            /// <summary>
            /// Adds a catalog or schema filter. If the given filter value is an empty string the
            /// filter work is delegated to <seealso cref="AddIsNullOrEmptyFilter(MetadataSourceColumnTag)"/>.
            /// </summary>
            private void AddCatalogOrSchemaFilter(MetadataSourceColumnTag columnTag, bool usePattern)
            {
                // As per the spec, if the filter value is an empty string then we search for values
                // that are null or empty, as opposed to the exact filter value.
                if(string.Empty.Equals(PeekNextFilterValue()))
                {
                    AddIsNullOrEmptyFilter(columnTag);
                }
                else
                {
                    if(usePattern)
                    {
                        AddPatternFilter(columnTag);
                    }
                    else
                    {
                        AddStringFilter(columnTag);
                    }
                }
            }

            /// <summary>
            /// By default the catalog is matched exactly and the schema as a pattern.
            /// </summary>
            private void AddCatalogAndSchemaFilters(bool usePatternForCatalog = false, bool usePatternForSchema = true)
            {
                AddCatalogOrSchemaFilter(MetadataSourceColumnTag.CATALOG_NAME, usePatternForCatalog);
                AddCatalogOrSchemaFilter(MetadataSourceColumnTag.SCHEMA_NAME, usePatternForSchema);
            }

            /// <summary>
            /// Creates the filters for the CatalogSchemaOnly metadata source.
            /// </summary>
            private void CreateCatalogSchemaOnlyFilters()
            {
                AddCatalogAndSchemaFilters();
            }

            /// <summary>
            /// Creates the filters for the ColumnPrivileges metadata source.
            /// </summary>
            private void CreateColumnPrivilegesFilters()
            {
                AddCatalogAndSchemaFilters(false, false);
                AddStringFilter(MetadataSourceColumnTag.TABLE_NAME);
                AddPatternFilter(MetadataSourceColumnTag.COLUMN_NAME);
            }

            /// <summary>
            /// Creates the filters for the Columns metadata source.
            /// </summary>
            private void CreateColumnsFilters()
            {
                AddCatalogAndSchemaFilters();
                AddPatternFilter(MetadataSourceColumnTag.TABLE_NAME);
                AddPatternFilter(MetadataSourceColumnTag.COLUMN_NAME);
            }

            /// <summary>
            /// Creates the filters for the Foreign Keys metadata source.
            /// </summary>
            private void CreateForeignKeysFilters()
            {
                // Reads the three primary-key values first, then three foreign-key values, so six
                // values are consumed in that order.
                CreatePrimaryKeysFilters();
                AddCatalogOrSchemaFilter(MetadataSourceColumnTag.FOREIGN_KEY_CATALOG_NAME, false);
                AddCatalogOrSchemaFilter(MetadataSourceColumnTag.FOREIGN_KEY_SCHEMA_NAME, false);
                AddStringFilter(MetadataSourceColumnTag.FOREIGN_KEY_TABLE_NAME);
            }

            /// <summary>
            /// Creates the filters for the Primary Keys metadata source.
            /// </summary>
            private void CreatePrimaryKeysFilters()
            {
                AddCatalogOrSchemaFilter(MetadataSourceColumnTag.PRIMARY_KEY_CATALOG_NAME, false);
                AddCatalogOrSchemaFilter(MetadataSourceColumnTag.PRIMARY_KEY_SCHEMA_NAME, false);
                AddStringFilter(MetadataSourceColumnTag.PRIMARY_KEY_TABLE_NAME);
            }

            /// <summary>
            /// Creates the filters for the Procedure Columns metadata source.
            /// </summary>
            private void CreateProcedureColumnsFilters()
            {
                // Consumes catalog, schema and procedure name, then the column name, in that
                // order.
                CreateProceduresFilters();
                AddPatternFilter(MetadataSourceColumnTag.COLUMN_NAME);
            }

            /// <summary>
            /// Creates the filters for the Procedures metadata source.
            /// </summary>
            private void CreateProceduresFilters()
            {
                AddCatalogAndSchemaFilters();
                AddPatternFilter(MetadataSourceColumnTag.PROCEDURE_NAME);
            }

            /// <summary>
            /// Creates the filters for the Special Columns metadata source.
            /// </summary>
            private void CreateSpecialColumnsFilters()
            {
                // The identifier type and nullable values are not filtered on; they are only
                // added as restrictions.
                AddRestriction(MetadataSourceColumnTag.IDENTIFIER_TYPE_TAG, GetNextFilterValue());
                AddCatalogAndSchemaFilters(false, false);
                AddStringFilter(MetadataSourceColumnTag.TABLE_NAME);
                AddObjectFilter(MetadataSourceColumnTag.SCOPE);
                AddRestriction(MetadataSourceColumnTag.NULLABLE_TAG, GetNextFilterValue());
            }

            /// <summary>
            /// Creates the filters for the Statistics metadata source.
            /// </summary>
            private void CreateStatisticsFilters()
            {
                AddCatalogAndSchemaFilters(false, false);
                AddStringFilter(MetadataSourceColumnTag.TABLE_NAME);
                // Unique and Reserved are only added as restrictions.
                AddRestriction(MetadataSourceColumnTag.UNIQUE_TAG, GetNextFilterValue());
                AddRestriction(MetadataSourceColumnTag.RESERVED_TAG, GetNextFilterValue());
            }

            /// <summary>
            /// Creates the filters for the Table Privileges metadata source.
            /// </summary>
            private void CreateTablePrivilegesFilters()
            {
                AddCatalogAndSchemaFilters();
                AddPatternFilter(MetadataSourceColumnTag.TABLE_NAME);
            }

            /// <summary>
            /// Creates the filters, and restrictions for the Tables metadata source.
            /// </summary>
            private void CreateTablesFilters()
            {
                // Only 3.x has consistent behavior for empty catalog pattern, however this isn't spec'd.
                // The below condition adds a restriction for only 3.x.
                bool usePatternForCatalog = (0 == apiType) && !(2 == apiVersion);
                AddCatalogAndSchemaFilters(usePatternForCatalog);
                AddPatternFilter(MetadataSourceColumnTag.TABLE_NAME);
                
                // These filters need to be comma separated strings.
                AddStringListFilter(MetadataSourceColumnTag.TABLE_TYPE, !performFiltering);
            }

            /// <summary>
            /// Creates the filters for the Type Info metadata source.
            /// </summary>
            private void CreateTypeInfoFilters()
            {
                // The value is peeked, not consumed; a non-zero value is consumed by
                // AddObjectFilter, while null or 0 adds no filter.
                object value = PeekNextFilterValue();
                // 0 is SQL_ALL_TYPES.
                if (null != value && (short)value != 0)
                {
                    AddObjectFilter(MetadataSourceColumnTag.DATA_TYPE);
                }
            }
        }
    }
}
