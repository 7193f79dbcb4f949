namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// The properties exposed by the DE.
    /// </summary>
    public enum DSIExtDataEnginePropertyKey
    {
        /// <summary>
        /// Enable the null == "" behavior.
        /// </summary>
        DSIEXT_DATAENGINE_NULL_EQUALS_EMPTY_STRING = 0,

        /// <summary>
        /// Enable the DE table caching feature.
        /// </summary>
        DSIEXT_DATAENGINE_TABLE_CACHING = 2,

        /// <summary>
        /// Disable optimizations in the DE. This property is deprecated.
        /// </summary>
        DSIEXT_DATAENGINE_AETREE_OPTIMIZATION = 3,

        /// <summary>
        /// Enable logging of the optimized AE tree.
        /// </summary>
        DSIEXT_DATAENGINE_LOG_AETREES = 4,

        /// <summary>
        /// Enable coalescing of duplicate Group By expressions.
        ///
        /// Do not modify this value after statement preparation.
        /// </summary>
        DSIEXT_DATAENGINE_COALESCE_DUPLICATE_GROUP_BY_EXPRESSIONS = 5,

        /// <summary>
        /// Enable ignoring parser limits, such as the identifier length limit, the number of expressions, number of expression levels, or the
        /// query length.
        /// </summary>
        DSIEXT_DATAENGINE_IGNORE_PARSER_LIMITS = 6,

        /// <summary>
        /// Enable logging the parse tree (PT).
        /// </summary>
        DSIEXT_DATAENGINE_LOG_PARSETREE = 7,

        /// <summary>
        /// Enable logging the execution tree (ET)
        /// </summary>
        DSIEXT_DATAENGINE_LOG_ETREE = 8,

        /// <summary>
        /// Enable use of indexes in the execution tree (recommended).
        /// </summary>
        DSIEXT_DATAENGINE_USE_DSII_INDEXES = 9,

        /// <summary>
        /// Enable the usage of index enumeration (AEIndexSource).
        /// </summary>
        DSIEXT_DATAENGINE_PREFER_INDEX_ONLY_SCANS = 10,

        /// <summary>
        /// When enabling meta data for parameters (SQLDescibeParam), use the literal length as the length of the column for inserts. This
        /// will fail in some cases other clients do compute resultsets, so it is disabled by default.
        /// </summary>
        DSIEXT_DATAENGINE_USE_LITERAL_LEN_FOR_INSERT_PARAM_META = 11,

        /// <summary>
        /// This property specifies whether query execution should complete in case of any generic errors (not connection/communication) encountered.
        /// </summary>
        DSIEXT_DATAENGINE_CONTINUE_EXECUTION_ON_ERROR = 12,

        /// <summary>
        /// This property specifies to use float as exponent value for power functions.
        /// </summary>
        DSIEXT_DATAENGINE_POWER_FN_FRACTIONAL_EXPONENT = 17,

        /// <summary>
        /// This property specifies whether to stream the pushed SQLParamData.
        /// </summary>
        DSIEXT_DATAENGINE_STREAM_PUSHED_PARAMS = 18,
    }
}
