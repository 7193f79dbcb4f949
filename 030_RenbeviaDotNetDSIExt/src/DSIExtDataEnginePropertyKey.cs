using System;

namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// Keys for the engine property map. The numbers are the uint values stored in the dictionary
    /// and compared by the comparer. The last member has no explicit number, so it takes 14, one
    /// past STREAM_PUSHED_PARAMS.
    /// </summary>
    public enum DSIExtDataEnginePropertyKey: uint
    {
        /// <summary>
        /// This specifies if the Null value should be treated as an empty string.
        /// Valid values: Y, N
        /// Default: N
        /// </summary>
        DSIEXT_DATAENGINE_NULL_EQUALS_EMPTY_STRING = 0,

        /// <summary>
        /// Enables table caching.
        /// Valid values: Y, N
        /// Default Value of engine: N
        /// Default in DSII_ENGINE.INI: N
        /// </summary>
        DSIEXT_DATAENGINE_TABLE_CACHING = 1,

        /// <summary>
        /// Specifies if AETree optimization is on.
        /// Valid values: Y, N
        /// Default Value of engine: Y
        /// Default in DSII_ENGINE.INI: Y
        /// </summary>
        DSIEXT_DATAENGINE_AETREE_OPTIMIZATION = 2,

        /// <summary>
        /// DEPRECATED  - USE DSIEXT_DATAENGINE_DUMP_ON_ERROR INSTEAD - keeping this for backwards-compatibility.
        /// Specifies if TDSXS should log all aggregate expression trees or not.
        /// Valid values: DataEnginePropertyRequirement.AETREE_LOG_ENABLED or DataEnginePropertyRequirement.AETREE_LOG_DISABLED
        /// Default Value of engine: DataEnginePropertyRequirement.AETREE_LOG_DISABLED
        /// Default in DSII_ENGINE.INI: AETree logging is enabled
        /// </summary>
        DSIEXT_DATAENGINE_LOG_AETREES = 3,

        /// <summary>
        /// Specifies if we should convert duplicate group by expressions to use the previously declared group by expression.
        /// SELECT * FROM TCAR.CARS G BY G.COL_STRING_COL, G.COL_STRING_COL ***WILL COAELSCE TO*** SELECT * FROM TCAR.CARS G BY G.COL_STRING_COL
        /// Valid values: DataEnginePropertyRequirement.COALESCE_DUP_GROUP_BY_EXPR_ON, DataEnginePropertyRequirement.COALESCE_DUP_GROUP_BY_EXPR_OFF
        /// Default Value of engine: DataEnginePropertyRequirement.COALESCE_DUP_GROUP_BY_EXPR_ON
        /// Default in DSII: Same as default value of engine.
        /// </summary>
        DSIEXT_DATAENGINE_COALESCE_DUPLICATE_GROUP_BY_EXPRESSIONS = 4,

        /// <summary>
        /// Disables attempted coralling of unexecutable AETs that contain unsupported built-in functions to a
        /// special dsii_fn_unsupported() record-function for the purposes of allowing the engine to dynamically
        /// call the DSI for consumption at execution-time (within queries of a parameterized metadata query -
        /// such as those issued by EXEC PROC).
        /// Valid values: DSIEXT_ON, DSIEXT_OFF
        /// Default Value of engine: DSIEXT_OFF
        /// Default in DSII: Same as default value of engine.
        /// </summary>
        DSIEXT_DATAENGINE_IGNORE_PARSER_LIMITS = 5,

        /// <summary>
        /// Enables the logging of all of the parse-trees intermediate to aggregate expression trees.
        /// Valid values: DataEnginePropertyRequirement.PARSETREE_LOG_ENABLED
        ///               DataEnginePropertyRequirement.PARSETREE_LOG_DISABLED
        /// Default Value of engine: DataEnginePropertyRequirement.PARSETREE_LOG_DISABLED
        /// Default in DSII: DataEnginePropertyRequirement.PARSETREE_LOG_DISABLED
        /// </summary>
        DSIEXT_DATAENGINE_LOG_PARSETREE = 6,

        /// <summary>
        /// Enables the logging of the query execution trees. Use DSIEXT_OFF to turn off logging of execution trees.
        /// Valid values: DataEnginePropertyRequirement.ETREE_LOG_ENABLED
        ///               DataEnginePropertyRequirement.ETREE_LOG_DISABLED
        /// Default Value of engine: DataEnginePropertyRequirement.ETREE_LOG_DISABLED
        /// Default in DSII: DataEnginePropertyRequirement.ETREE_LOG_DISABLED
        /// </summary>
        DSIEXT_DATAENGINE_LOG_ETREE = 7,

        /// <summary>
        /// Enables DSII implemented Index Row Access.  Tells the DataEngine to make DSI_IndexCreate(),
        /// DSI_IndexOpen(), DSI_IndexMove(), etc... calls into the DSI. This property must be
        /// turned on in order for the DataEngine to make calls into the DSIndex functions.
        /// Valid values: DSIEXT_ON, DSIEXT_OFF
        /// Default Value of engine: DSIEXT_OFF
        /// Default in DSII: DSIEXT_OFF
        /// </summary>
        DSIEXT_DATAENGINE_USE_DSII_INDEXES = 8,

        /// <summary>
        /// Enables/disables index-only scans , DSII will favor the use of indices over base tables where an index offers
        /// all columns for query execution.
        /// Valid values: DSIEXT_ON, DSIEXT_OFF
        /// Default Value of engine: DSIEXT_OFF
        /// Default in DSII: DSIEXT_OFF
        /// </summary>
        DSIEXT_DATAENGINE_PREFER_INDEX_ONLY_SCANS = 9,

        /// <summary>
        /// DEPRECATED - This was incorrectly named - USE DSIEXT_DATAENGINE_USE_LITERAL_LEN_FOR_INSERT_PARAM_META INSTEAD
        /// Turns on/off the use of literal length as parameter metadata for insert queries
        /// Valid values: DataEnginePropertyRequirement.USE_LITERAL_LEN_FOR_INSERT_ON
        ///               DataEnginePropertyRequirement.USE_LITERAL_LEN_FOR_INSERT_OFF
        /// Default Value of engine: DataEnginePropertyRequirement.USE_LITERAL_LEN_FOR_INSERT_ON
        /// Default in DSII: DataEnginePropertyRequirement.USE_LITERAL_LEN_FOR_INSERT_ON
        /// NOTE!! ***BROKEN***
        /// </summary>
        DSIEXT_DATAENGINE_USE_LITERAL_LEN_FOR_INSERT = 10,

        /// <summary>
        /// Turns on/off the hints on a data engine that is is allowed to send parser failures to the log,
        /// yet continue executing the query using optimizer failure protocol.
        /// Valid values: DataEnginePropertyRequirement.CONTINUE_EXECUTION_ON_ERROR_ENABLED
        ///               DataEnginePropertyRequirement.CONTINUE_EXECUTION_ON_ERROR_DISABLED
        /// Default Value of engine: DataEnginePropertyRequirement.CONTINUE_EXECUTION_ON_ERROR_ENABLED
        /// Default in DSII: DataEnginePropertyRequirement.CONTINUE_EXECUTION_ON_ERROR_ENABLED
        /// </summary>
        DSIEXT_DATAENGINE_CONTINUE_EXECUTION_ON_ERROR = 11,

        /// <summary>
        /// Enables the use of Floating-point exponents for POWER() function for the datasource.
        /// Default is that the DSI supports only integers as the second argument to the POWER function.
        /// NOTE: Enabling this property potentially impacts performance.
        /// Valid Values: Y and N
        /// </summary>
        DSIEXT_DATAENGINE_POWER_FN_FRACTIONAL_EXPONENT = 12,

        /// <summary>
        /// Used with all statements of type STMTTYPE_EXECPROCPARAM - enables server to stream the pushed parameter data
        /// Default is that the pushed parameter data is fully materialized (read: pushed param data is not streamed)
        /// NOTE: Enabling this property potentially impacts performance.
        /// Valid Values: Y and N
        /// </summary>
        DSIEXT_DATAENGINE_STREAM_PUSHED_PARAMS = 13,

        /// <summary>
        /// Turns on/off the use of literal length as parameter metadata for insert queries.
        /// Valid values: Y, N
        /// Default Value of engine: Y
        /// </summary>
        DSIEXT_DATAENGINE_USE_LITERAL_LEN_FOR_INSERT_PARAM_META
    }
}
