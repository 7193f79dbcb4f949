/*
 * Keys for statement properties. Values 1 to 6 name properties, and 100 to 107 hold limit pairs
 * for four of them.
 */
namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// Identifies a statement property.
    /// </summary>
    public enum StatementPropertyKey
    {
        DSI_STMT_ALL = 0,
        DSI_STMT_MAX_LENGTH = 1,
        DSI_STMT_MAX_ROWS = 2,
        DSI_STMT_QUERY_TIMEOUT = 3,
        DSI_STMT_ADVANCED_CURSOR_TYPES = 4,
        DSI_STMT_RETRIEVE_DATA = 5,
        DSI_STMT_ROWSET_SIZE = 6,
        /// <summary>
        /// Limits come as MAX then MIN pairs: 100 and 101 for max length, 102 and 103 for rows, 104
        /// and 105 for timeout, 106 and 107 for rowset size.
        /// </summary>
        DSI_STMT_MAX_LENGTH_MAX_LIMIT = 100,
        DSI_STMT_MAX_LENGTH_MIN_LIMIT = 101,
        DSI_STMT_MAX_ROWS_MAX_LIMIT = 102,
        DSI_STMT_MAX_ROWS_MIN_LIMIT = 103,
        DSI_STMT_QUERY_TIMEOUT_MAX_LIMIT = 104,
        DSI_STMT_QUERY_TIMEOUT_MIN_LIMIT = 105,
        DSI_STMT_ROWSET_SIZE_MAX_LIMIT = 106,
        DSI_STMT_ROWSET_SIZE_MIN_LIMIT = 107,
        /// <summary>
        /// NOSCAN 108 follows the limit keys but is not itself a limit.
        /// </summary>
        DSI_STMT_NOSCAN = 108
    }
}
