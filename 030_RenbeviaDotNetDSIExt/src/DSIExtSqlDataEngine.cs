using System;
using System.Collections.Generic;
using System.Linq;
using Renbevia.DotNetDSI;
using Renbevia.DotNetDSI.DataEngine;
using Renbevia.DotNetDSI.DataEngine.Filters;
using Renbevia.DotNetDSIExt.Properties;

namespace Renbevia.DotNetDSIExt
{
    /**
      * @brief The subclass of DSIDataEngine for use when writing data sources
      * based on SqlDataEngine.
      */
    public abstract class DSIExtSqlDataEngine : DSIDataEngine
    {
        #region Protected members

        /// <summary>
        /// The dictionary maps from engine properties names to their values
        /// </summary>
        private IDictionary<DSIExtDataEnginePropertyKey, object> m_engineProperties =
                   new Dictionary<DSIExtDataEnginePropertyKey, object>(
                           DSIExtDataEnginePropertyKeyComparator.Default);

        #endregion Protected members

        #region Constructors

        /**
         * @brief Creates an empty DSIExtSqlDataEngine.
         *
         * @param The instance of the statement which is creating this
         * data engine. The data engine cannot outlive this instance, used for
         * getting the listeners and messages for the statement.
         */
        protected DSIExtSqlDataEngine(IStatement statement)
            : base(statement)
        {
            // The defaults load here, so GetProperty finds every built-in key right after
            // construction.
            LogUtilities.LogFunctionEntrance(Log, statement);
            // Uses Add, so a key listed twice in LoadDefaultProperties would throw
            // ArgumentException here.
            LoadDefaultProperties();
        }
        #endregion Constructors

        #region Properties.
        #endregion Properties.

        #region Public Methods
        /**
         * @brief Creates an object which can be used by this data engine to query the
         * metadata for this data source.
         *
         * @return An initialized instance of IMetadataHelper.
         */
        public virtual IMetadataHelper CreateMetadataHelper()
        {
            LogUtilities.LogFunctionEntrance(Log);
            // Null by default. Derived engines that need metadata queries must override this.
            return null;
        }

        /**
         * @brief Opens a table of the data source.
         *
         * @param catalogName The catalog of the table.
         * @param schemaName The schema of the table.
         * @param tableName The name of the table.
         * @param openType How the table is opened.
         *
         * @return The result set of the opened table.
         */
        public abstract DSIExtResultSet OpenTable(
            string catalogName,
            string schemaName,
            string tableName,
            DSIExtTableOpenType openType);

        /**
         * @brief Prepares an SQL statement into an IQueryExecutor to eventually be
         * executed.
         *
         * @param sqlQuery Query string to prepare.
         *
         * @return Smart pointer to a query executor object. 
         */
        public override IQueryExecutor Prepare(string sqlQuery)
        {
            LogUtilities.LogFunctionEntrance(Log,  sqlQuery);
            // Always throws. Derived engines must override this to run SQL.
            throw new Exception(Resources.INVALID_FUNC_CALL);
        }
        #endregion Public Methods

        #region Protected Methods
        /**
         * @brief Returns, for a given metadata ID (as defined in the metadata
         * sources of IConstants.h), the results of each row of that metadata.
         *
         * @param metadataID Metadata information to request.
         * @param restrictions Restrictions on the results for this metadata type.
         * May not be NULL.
         * @param metadataSource A metadata source used to help supply results.
         * Can be NULL.
         * @param filterValues A list of IFilters specified by filter functions.
         * May not be NULL. The pointer in this list may be NULL.
         */
        protected override IResultSet GetMetadataResultImplementation(
            MetadataSourceID metadataID,
            IDictionary<MetadataSourceColumnTag, string> restrictions,
            IMetadataSource metadataSource,
            IList<IFilter> filterValues)
        {
            LogUtilities.LogFunctionEntrance(Log, metadataID, restrictions, 
                             metadataSource, filterValues);
            // Always throws unless overridden.
            throw new Exception(Resources.INVALID_FUNC_CALL);
        }
        #endregion Public Methods

        #region DataEngine Property Methods.

        /// <summary>
        /// This method returns an unboxed property value for the corresponding
        /// data engine property identified by the DSIEXT_DATAENGINE constants.
        /// </summary>
        /// <param name="key"> one of DSIEXT_DATAENGINE PROPERTY constants</param>
        /// <returns></returns>
        public virtual object GetProperty(DSIExtDataEnginePropertyKey key)
        {
            // The lookup is by key only. The returned value's type depends on the key, for example
            // string "Y"/"N" or uint for LOG_AETREES.
            LogUtilities.LogFunctionEntrance(Log, key);
            object val;

            // A key with no entry is an error, not a default. Every default key is present unless
            // it was removed through GetPropertyMap.
            if (!m_engineProperties.TryGetValue(key, out val))
            {
                // The error is logged before throwing so the failure appears in the driver log.
                LogUtilities.LogError(Log,
                    Resources.DATAENGINE_PROP_NOT_FOUND);
                throw ExceptionBuilder.CreateException(
                 Resources.DATAENGINE_PROP_NOT_FOUND);
            }

            return val;
        }

        /// <summary>
        /// This method returns an IDictionary object representing the map
        /// </summary>
        /// <returns></returns>
        public virtual IDictionary<DSIExtDataEnginePropertyKey, object> GetPropertyMap()
        {
            // Returns the live dictionary, not a copy. Changes made through it skip SetProperty
            // and its logging.
            return m_engineProperties;
        }

        /// <summary>
        /// Sets a DataEngine property value.
        /// </summary>
        /// <returns></returns>
        public virtual void SetProperty(DSIExtDataEnginePropertyKey key,
                                         object value)
        {
            LogUtilities.LogFunctionEntrance(Log, key, value);
            // The indexer adds new keys and replaces existing ones. Neither the value's type nor
            // its format is checked.
            m_engineProperties[key] = value;
        }

        /// <summary>
        /// Subclasses should override this method if they want to use 
        /// SetExecutionTree logging.
        /// </summary>
        /// <param name="log"></param>
        public virtual void SetETreeLog(string log)
        {
            LogUtilities.LogFunctionEntrance(Log, log);
            // Throws unless overridden.
            throw new Exception(Resources.INVALID_FUNC_CALL);
        }

        /// <summary>
        /// Loads the default properties for this data engine.
        /// </summary>
        private void LoadDefaultProperties()
        {
            // Most flags store the strings "Y" or "N". Readers must compare strings, not booleans.
            m_engineProperties.Add(
                       DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_NULL_EQUALS_EMPTY_STRING,
                       "N");

            m_engineProperties.Add(
                         DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_TABLE_CACHING,
                         "N");

            m_engineProperties.Add(
                         DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_AETREE_OPTIMIZATION,
                         "Y");

            // Unlike the other keys, this one is a uint, so readers must unbox it as uint. 0u
            // stands for disabled.
            m_engineProperties.Add(
                         DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_LOG_AETREES,
                         0u);

            m_engineProperties.Add(
                          DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_COALESCE_DUPLICATE_GROUP_BY_EXPRESSIONS,
                             "Y");

            m_engineProperties.Add(
                       DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_IGNORE_PARSER_LIMITS,
                          "N");

            m_engineProperties.Add(
                       DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_LOG_PARSETREE,
                           "N");

            m_engineProperties.Add(
                       DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_LOG_ETREE,
                          "N");

            m_engineProperties.Add(
                       DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_USE_DSII_INDEXES,
                          "N");

            m_engineProperties.Add(
                       DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_PREFER_INDEX_ONLY_SCANS,
                          "N");

            // Stored under the newer key. The deprecated USE_LITERAL_LEN_FOR_INSERT key gets no
            // default, so GetProperty throws for it.
            m_engineProperties.Add(
                       DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_USE_LITERAL_LEN_FOR_INSERT_PARAM_META,
                          "Y");

            m_engineProperties.Add(
                       DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_CONTINUE_EXECUTION_ON_ERROR,
                          "N");

            m_engineProperties.Add(
                       DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_POWER_FN_FRACTIONAL_EXPONENT,
                          "N");

            m_engineProperties.Add(
                       DSIExtDataEnginePropertyKey.DSIEXT_DATAENGINE_STREAM_PUSHED_PARAMS,
                           "N");
        }
       
        #endregion DataEngine Property Methods.
    }
}
