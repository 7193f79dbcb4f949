/*
 * Lists the keys by which driver attributes are looked up, as taken by IDriver.GetProperty. No
 * member is given a value, so C# numbers them in declaration order starting at 0, and each key's
 * numeric value is its position in the list.
 */
namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// These are the driver properties this driver supports. Each driver property
    /// is a unique key identifying a certain driver attribute.
    /// </summary>
    public enum DriverPropertyKey
    {
        /// <summary>
        /// Holds value 0 because it is first, so default(DriverPropertyKey) and any uninitialised
        /// key field equal this member.
        /// </summary>
        DSI_DRIVER_ALL,
        DSI_DRIVER_ACTIVE_ENVIRONMENTS,
        DSI_DRIVER_ASYNC_MODE,
        DSI_DRIVER_DRIVER_NAME,
        DSI_DRIVER_ODBC_VER,
        DSI_DRIVER_VER,
        DSI_DRIVER_FILE_USAGE,
        DSI_DRIVER_MAXIMUM_EXTRA_RETRIEVE_DATA_FOR_LENGTH,
        DSI_DRIVER_MAXIMUM_PUSH_PARAM_DATA_CHUNK_SIZE,
        DSI_DRIVER_MAXIMUM_RETRIEVE_DATA_CHUNK_SIZE,
        DSI_DRIVER_NATIVE_SQL_BEFORE_PREPARE,
        DSI_DRIVER_ODBC_INTERFACE_CONFORMANCE,
        DSI_RETRIEVE_DATA_ORDER_RESTRICTION,
        DSI_DRIVER_STANDARD_CLI_CONFORMANCE,
        DSI_DRIVER_STRING_DATA_ENCODING,
        DSI_DRIVER_WIDE_STRING_DATA_ENCODING,
        DSI_DRIVER_XOPEN_CLI_YEAR,
        DSI_DRIVER_KEEP_NUMSTRING_LEADING_ZERO,
        DSI_MEM_MANAGER_STRATEGY,
        DSI_MEM_MANAGER_MEMORY_LIMIT,
        DSI_DRIVER_SUPPORTS_INTEGRATED_SECURITY,
        DSI_DRIVER_PAD_LEADING_INTERVAL_FIELD,
        DSI_FILTER_METADATA_SOURCE,
        DSI_MEM_MANAGER_THRESHOLD_PERCENT,
        DSI_DRIVER_SERVICE_PRINCIPAL_NAME,
        DSI_DRIVER_KEEP_TIMESTAMPSTRING_FRACTION_ZERO,
        DSI_DRIVER_KEEP_TIMESTRING_FRACTION_ZERO,
        DSI_DRIVER_TRUNCATE_NUMSTRING_ZERO,
        DSI_DRIVER_ASYNC_DBC_FUNCTIONS,
        DSI_DRIVER_ALLOW_INCREASED_ODBC_STATEMENT_CONCURRENCY,
        DSI_DRIVER_APPROXNUM_RADIX_IS_BINARY,
        DSI_MEM_MANAGER_SWAP_DISK_LIMIT,
        DSI_DRIVER_ENABLE_DEFAULT_ENCODING_FOR_BINARY_CONVERSION,
        DSI_DRIVER_ENCRYPT_SWAP_FILE,
        DSI_DRIVER_UPDATECONNECTIONSETTINGS_REQUIRED,
        DSI_DRIVER_TRANSACTION_CAPABILITY_KNOWN,
        DSI_DRIVER_RELAXED_STATEMENT_STATE_MACHINE,
        DSI_DRIVER_SUPPORT_TRANSLATION_SHARED_LIBRARY,
        DSI_DRIVER_CLEANUP_IN_FORK_CHILD,
        DSI_DRIVER_USE_STDLIB_STRTOD,
        /// <summary>
        /// Last key, value 40 counting from DSI_DRIVER_ALL at 0. A new key added after it keeps
        /// every existing value, while one inserted earlier shifts every key behind it up by one.
        /// </summary>
        DSI_DRIVER_LOG_QUERY_AT_PREPARE
    }
}
