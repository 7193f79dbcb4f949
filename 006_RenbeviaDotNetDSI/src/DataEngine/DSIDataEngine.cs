using System;
using Renbevia.DotNetDSI.DataEngine.Filters;
using Renbevia.DotNetDSI.Properties;
using System.Collections;
using System.Collections.Generic;

namespace Renbevia.DotNetDSI.DataEngine
{
    /**
     * A basic and generic engine for executing SQL statements.
     * It only supports metadata functions.
     */
    public abstract class DSIDataEngine : IDataEngine
    {
        //ODBC 2.x datetime type codes.
        private const Int16 SQL_DATE = 9;
        private const Int16 SQL_TIME = 10;
        private const Int16 SQL_TIMESTAMP = 11;

        //ODBC 3.x datetime type codes.
        private const Int16 SQL_TYPE_DATE = 91;
        private const Int16 SQL_TYPE_TIME = 92;
        private const Int16 SQL_TYPE_TIMESTAMP = 93;

        protected DSIDataEngine(IStatement statement)
        {
            // A null statement is rejected here, before its connection log is read.
            Utilities.NullCheck("statement", statement);
            IsDirectExecute = false;
            Log = statement.Connection.Log;
            Statement = statement;
        }

        //Whether or not direct execute is being used.
        public bool IsDirectExecute { get; set; }

        protected ILogger Log { get; private set; }

        protected IStatement Statement { get; private set; }

        public virtual void Dispose()
        {
            //no op.
        }

        /**
         * Creates the metadata source for the given metadata.
         * @param metadataID The ID of the requested metadata.
         * @param restrictions The restrictions to apply.
         * @return The metadata source, or null if none is available.
         */
        public abstract IMetadataSource MakeNewMetadataSource(MetadataSourceID metadataID, IDictionary<MetadataSourceColumnTag, string> restrictions, string escapeChar, string identifierQuoteChar, bool filterAsIdentifier);

        /**
         * Prepares the given SQL query for execution.
         * @param sqlQuery The SQL query to prepare.
         * @return The executor for the prepared query.
         */
        public abstract IQueryExecutor Prepare(string sqlQuery);

        /**
         * A virtual function to create the result for any custome metadata functions.
         * Derived classes should override this to provide their own behaviour if they
         * implement custom metadata functions.
         */
        public virtual IResultSet MakeNewCustomMetadataResult(string metadataID, IList<object> filterValues, string escapeChar, string identifierQuoteChar, bool filterAsIdentifier)
        {
            LogUtilities.LogFunctionEntrance(Log, metadataID, filterValues, escapeChar, identifierQuoteChar, filterAsIdentifier);
            throw ExceptionBuilder.CreateException(Resources.INVALID_METADATA_ID);
        }


        /**
         * Create a new result for the given metadata.
         * @param metadataID The ID of the requested metadata.
         * @return The result.
         */
        public virtual IResultSet MakeNewMetadataResult(MetadataSourceID metadataID, IList<object> filterValues, string escapeChar, string identifierQuoteChar, bool filterAsIdentifier)
        {
            LogUtilities.LogFunctionEntrance(Log, metadataID, filterValues, escapeChar, identifierQuoteChar, filterAsIdentifier);

            //Create a copy of the filters, so we don't modify them.
            IList<object> tempFilterValues = new List<object>(filterValues);
            //Types require their own special mapping from integer values to SQLTypes.
            if (MetadataSourceID.TypeInfo == metadataID)
            {
                // Only type info filters hold type codes, so only these are mapped from ODBC 2.x
                // to 3.x values.
                MapDatetimeTypes(tempFilterValues);
            }

            IList<IFilter> filters = null;
            IDictionary<MetadataSourceColumnTag, string> restrictions = null;

            // The factory splits the filters into restrictions passed to the source and filters
            // applied to its rows, depending on whether the driver asks for filtering.
            var filterFactory = new DSIMetadataFilterFactory(ShouldPerformFiltering());
            filterFactory.CreateFilters(metadataID,tempFilterValues,
                escapeChar, identifierQuoteChar, filterAsIdentifier, out filters, out restrictions);

            IMetadataSource source = MakeNewMetadataSource(metadataID, restrictions,
                                                        escapeChar, identifierQuoteChar, filterAsIdentifier);

            //Wrap the resulting metadata
            return GetMetadataResultImplementation(metadataID, restrictions, source, filters);
        }

        /**
         * Gets a a new result for the given metadata id.
         * 
         * @param metadataID The ID of the requested metadata.
         * @param restriction The optional restrictions.
         * @return The new result set.
         */
        protected virtual IResultSet GetMetadataResultImplementation(MetadataSourceID metadataID, IDictionary<MetadataSourceColumnTag, string> restrictions, IMetadataSource metadataSource, IList<IFilter> filters)
        {
            // When no source is available, an empty result with the right columns is returned
            // instead of failing.
            if (null == metadataSource)
            {
                return new DSIMetadataResultSet(Statement, metadataID, new DSIEmptyMetadataSource(), filters);
            }

            switch (metadataID)
            {
                case MetadataSourceID.Tables:
                case MetadataSourceID.CatalogOnly:
                case MetadataSourceID.SchemaOnly:
                case MetadataSourceID.TableTypeOnly:
                case MetadataSourceID.TablePrivileges:
                case MetadataSourceID.Columns:
                case MetadataSourceID.ColumnPrivileges:
                case MetadataSourceID.ForeignKeys:
                case MetadataSourceID.PrimaryKeys:
                case MetadataSourceID.SpecialColumns:
                case MetadataSourceID.Statistics:
                case MetadataSourceID.Procedures:
                case MetadataSourceID.ProcedureColumns:
                case MetadataSourceID.TypeInfo:
                case MetadataSourceID.CatalogSchemaOnly:
                    return new DSIMetadataResultSet(Statement, metadataID, metadataSource, filters);
                default:
                    // Any other metadata ID, even with a source, is rejected.
                    throw ExceptionBuilder.CreateException(Resources.INVALID_METADATA_ID);
            }
        }

        /**
         * Changes the type of any ODBC 2.x datetime filters to the matching ODBC 3.x datetime type code.
         * @param filters The type list filter to update.
         */
        private static void MapDatetimeTypes(IList<object> filters)
        {
            for (int i = 0; i < filters.Count; i++)
            {
                if (null != filters[i])
                {
                    // Each non-null filter must be a boxed Int16; any other type makes the
                    // unboxing cast throw.
                    switch ((Int16)filters[i])
                    {
                        case SQL_DATE:
                            filters[i] = SQL_TYPE_DATE;
                            break;
                        case SQL_TIME:
                            filters[i] = SQL_TYPE_TIME;
                            break;
                        case SQL_TIMESTAMP:
                            filters[i] = SQL_TYPE_TIMESTAMP;
                            break;
                        default:
                            break;
                    }
                }
            }
        }

        /**
         * Determines if this driver configuration and version support metadata filtering.
         * @return Whether or not filtering is supported.
         */
        private bool ShouldPerformFiltering()
        {
            IDriver driver = Statement.Connection.Environment.Driver;
            // Filtering is on only when the driver property is exactly 1; the property must be a
            // boxed uint or the cast throws.
            return 1u ==
                (uint)driver.GetProperty(DriverPropertyKey.DSI_FILTER_METADATA_SOURCE);
        }
    }
}
