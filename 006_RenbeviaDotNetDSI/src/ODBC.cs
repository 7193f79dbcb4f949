namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// ODBC constants (values as in the ODBC headers sql.h and sqlext.h) used for the default
    /// connection properties and the SQL type checks.
    /// </summary>
    public static class ODBC
    {
        // SQL data type codes (sqlext.h)
        public const int SQL_CHAR = 1;
        public const int SQL_FLOAT = 6;
        public const int SQL_TYPE_DATE = 91;
        public const int SQL_TYPE_TIME = 92;
        public const int SQL_LONGVARCHAR = -1;
        public const int SQL_VARBINARY = -3;
        public const int SQL_LONGVARBINARY = -4;
        public const int SQL_WCHAR = -8;
        public const int SQL_WVARCHAR = -9;
        public const int SQL_WLONGVARCHAR = -10;

        // SQL_AGGREGATE_FUNCTIONS
        public const int SQL_AF_AVG = 0x00000001;
        public const int SQL_AF_COUNT = 0x00000002;
        public const int SQL_AF_MAX = 0x00000004;
        public const int SQL_AF_MIN = 0x00000008;
        public const int SQL_AF_SUM = 0x00000010;
        public const int SQL_AF_DISTINCT = 0x00000020;
        public const int SQL_AF_ALL = 0x00000040;

        // SQL_ATTR_AUTOCOMMIT
        public const int SQL_AUTOCOMMIT_ON = 1;

        // SQL_CURSOR_COMMIT_BEHAVIOR / SQL_CURSOR_ROLLBACK_BEHAVIOR
        public const int SQL_CB_CLOSE = 1;

        // SQL_CORRELATION_NAME
        public const int SQL_CN_ANY = 2;

        // SQL_CONVERT_*
        public const int SQL_CVT_CHAR = 0x00000001;
        public const int SQL_CVT_NUMERIC = 0x00000002;
        public const int SQL_CVT_DECIMAL = 0x00000004;
        public const int SQL_CVT_INTEGER = 0x00000008;
        public const int SQL_CVT_SMALLINT = 0x00000010;
        public const int SQL_CVT_FLOAT = 0x00000020;
        public const int SQL_CVT_REAL = 0x00000040;
        public const int SQL_CVT_DOUBLE = 0x00000080;
        public const int SQL_CVT_VARCHAR = 0x00000100;
        public const int SQL_CVT_LONGVARCHAR = 0x00000200;
        public const int SQL_CVT_BINARY = 0x00000400;
        public const int SQL_CVT_VARBINARY = 0x00000800;
        public const int SQL_CVT_BIT = 0x00001000;
        public const int SQL_CVT_TINYINT = 0x00002000;
        public const int SQL_CVT_BIGINT = 0x00004000;
        public const int SQL_CVT_DATE = 0x00008000;
        public const int SQL_CVT_TIME = 0x00010000;
        public const int SQL_CVT_TIMESTAMP = 0x00020000;
        public const int SQL_CVT_LONGVARBINARY = 0x00040000;
        public const int SQL_CVT_INTERVAL_YEAR_MONTH = 0x00080000;
        public const int SQL_CVT_INTERVAL_DAY_TIME = 0x00100000;
        public const int SQL_CVT_WCHAR = 0x00200000;
        public const int SQL_CVT_WLONGVARCHAR = 0x00400000;
        public const int SQL_CVT_WVARCHAR = 0x00800000;
        public const int SQL_CVT_GUID = 0x01000000;

        // SQL_DATETIME_LITERALS
        public const int SQL_DL_SQL92_DATE = 0x00000001;
        public const int SQL_DL_SQL92_TIME = 0x00000002;
        public const int SQL_DL_SQL92_TIMESTAMP = 0x00000004;
        public const int SQL_DL_SQL92_INTERVAL_YEAR = 0x00000008;
        public const int SQL_DL_SQL92_INTERVAL_MONTH = 0x00000010;
        public const int SQL_DL_SQL92_INTERVAL_DAY = 0x00000020;
        public const int SQL_DL_SQL92_INTERVAL_HOUR = 0x00000040;
        public const int SQL_DL_SQL92_INTERVAL_MINUTE = 0x00000080;
        public const int SQL_DL_SQL92_INTERVAL_SECOND = 0x00000100;
        public const int SQL_DL_SQL92_INTERVAL_YEAR_TO_MONTH = 0x00000200;
        public const int SQL_DL_SQL92_INTERVAL_DAY_TO_HOUR = 0x00000400;
        public const int SQL_DL_SQL92_INTERVAL_DAY_TO_MINUTE = 0x00000800;
        public const int SQL_DL_SQL92_INTERVAL_DAY_TO_SECOND = 0x00001000;
        public const int SQL_DL_SQL92_INTERVAL_HOUR_TO_MINUTE = 0x00002000;
        public const int SQL_DL_SQL92_INTERVAL_HOUR_TO_SECOND = 0x00004000;
        public const int SQL_DL_SQL92_INTERVAL_MINUTE_TO_SECOND = 0x00008000;

        // SQL_CONVERT_FUNCTIONS
        public const int SQL_FN_CVT_CONVERT = 0x00000001;
        public const int SQL_FN_CVT_CAST = 0x00000002;

        // SQL_NUMERIC_FUNCTIONS
        public const int SQL_FN_NUM_ABS = 0x00000001;
        public const int SQL_FN_NUM_ACOS = 0x00000002;
        public const int SQL_FN_NUM_ASIN = 0x00000004;
        public const int SQL_FN_NUM_ATAN = 0x00000008;
        public const int SQL_FN_NUM_ATAN2 = 0x00000010;
        public const int SQL_FN_NUM_CEILING = 0x00000020;
        public const int SQL_FN_NUM_COS = 0x00000040;
        public const int SQL_FN_NUM_COT = 0x00000080;
        public const int SQL_FN_NUM_EXP = 0x00000100;
        public const int SQL_FN_NUM_FLOOR = 0x00000200;
        public const int SQL_FN_NUM_LOG = 0x00000400;
        public const int SQL_FN_NUM_MOD = 0x00000800;
        public const int SQL_FN_NUM_SIGN = 0x00001000;
        public const int SQL_FN_NUM_SIN = 0x00002000;
        public const int SQL_FN_NUM_SQRT = 0x00004000;
        public const int SQL_FN_NUM_TAN = 0x00008000;
        public const int SQL_FN_NUM_PI = 0x00010000;
        public const int SQL_FN_NUM_RAND = 0x00020000;
        public const int SQL_FN_NUM_DEGREES = 0x00040000;
        public const int SQL_FN_NUM_LOG10 = 0x00080000;
        public const int SQL_FN_NUM_POWER = 0x00100000;
        public const int SQL_FN_NUM_RADIANS = 0x00200000;
        public const int SQL_FN_NUM_ROUND = 0x00400000;
        public const int SQL_FN_NUM_TRUNCATE = 0x00800000;

        // SQL_STRING_FUNCTIONS
        public const int SQL_FN_STR_CONCAT = 0x00000001;
        public const int SQL_FN_STR_INSERT = 0x00000002;
        public const int SQL_FN_STR_LEFT = 0x00000004;
        public const int SQL_FN_STR_LTRIM = 0x00000008;
        public const int SQL_FN_STR_LENGTH = 0x00000010;
        public const int SQL_FN_STR_LOCATE = 0x00000020;
        public const int SQL_FN_STR_LCASE = 0x00000040;
        public const int SQL_FN_STR_REPEAT = 0x00000080;
        public const int SQL_FN_STR_REPLACE = 0x00000100;
        public const int SQL_FN_STR_RIGHT = 0x00000200;
        public const int SQL_FN_STR_RTRIM = 0x00000400;
        public const int SQL_FN_STR_SUBSTRING = 0x00000800;
        public const int SQL_FN_STR_UCASE = 0x00001000;
        public const int SQL_FN_STR_ASCII = 0x00002000;
        public const int SQL_FN_STR_CHAR = 0x00004000;
        public const int SQL_FN_STR_LOCATE_2 = 0x00010000;
        public const int SQL_FN_STR_SOUNDEX = 0x00020000;
        public const int SQL_FN_STR_SPACE = 0x00040000;

        // SQL_SYSTEM_FUNCTIONS
        public const int SQL_FN_SYS_USERNAME = 0x00000001;
        public const int SQL_FN_SYS_DBNAME = 0x00000002;
        public const int SQL_FN_SYS_IFNULL = 0x00000004;

        // SQL_TIMEDATE_FUNCTIONS
        public const int SQL_FN_TD_NOW = 0x00000001;
        public const int SQL_FN_TD_CURDATE = 0x00000002;
        public const int SQL_FN_TD_DAYOFMONTH = 0x00000004;
        public const int SQL_FN_TD_DAYOFWEEK = 0x00000008;
        public const int SQL_FN_TD_DAYOFYEAR = 0x00000010;
        public const int SQL_FN_TD_MONTH = 0x00000020;
        public const int SQL_FN_TD_QUARTER = 0x00000040;
        public const int SQL_FN_TD_WEEK = 0x00000080;
        public const int SQL_FN_TD_YEAR = 0x00000100;
        public const int SQL_FN_TD_CURTIME = 0x00000200;
        public const int SQL_FN_TD_HOUR = 0x00000400;
        public const int SQL_FN_TD_MINUTE = 0x00000800;
        public const int SQL_FN_TD_SECOND = 0x00001000;
        public const int SQL_FN_TD_TIMESTAMPADD = 0x00002000;
        public const int SQL_FN_TD_TIMESTAMPDIFF = 0x00004000;
        public const int SQL_FN_TD_DAYNAME = 0x00008000;
        public const int SQL_FN_TD_MONTHNAME = 0x00010000;
        public const int SQL_FN_TD_CURRENT_DATE = 0x00020000;
        public const int SQL_FN_TD_CURRENT_TIME = 0x00040000;
        public const int SQL_FN_TD_CURRENT_TIMESTAMP = 0x00080000;

        // SQL_TIMEDATE_ADD_INTERVALS / SQL_TIMEDATE_DIFF_INTERVALS
        public const int SQL_FN_TSI_FRAC_SECOND = 0x00000001;
        public const int SQL_FN_TSI_SECOND = 0x00000002;
        public const int SQL_FN_TSI_MINUTE = 0x00000004;
        public const int SQL_FN_TSI_HOUR = 0x00000008;
        public const int SQL_FN_TSI_DAY = 0x00000010;
        public const int SQL_FN_TSI_WEEK = 0x00000020;
        public const int SQL_FN_TSI_MONTH = 0x00000040;
        public const int SQL_FN_TSI_QUARTER = 0x00000080;
        public const int SQL_FN_TSI_YEAR = 0x00000100;

        // SQL_GROUP_BY
        public const int SQL_GB_GROUP_BY_CONTAINS_SELECT = 2;

        // SQL_IDENTIFIER_CASE
        public const int SQL_IC_MIXED = 4;

        // SQL_INSERT_STATEMENT
        public const int SQL_IS_INSERT_LITERALS = 0x00000001;
        public const int SQL_IS_INSERT_SEARCHED = 0x00000002;
        public const int SQL_IS_SELECT_INTO = 0x00000004;

        // SQL_NON_NULLABLE_COLUMNS
        public const int SQL_NNC_NULL = 0;

        // SQL_OJ_CAPABILITIES
        public const int SQL_OJ_LEFT = 0x00000001;
        public const int SQL_OJ_RIGHT = 0x00000002;
        public const int SQL_OJ_FULL = 0x00000004;
        public const int SQL_OJ_NESTED = 0x00000008;
        public const int SQL_OJ_NOT_ORDERED = 0x00000010;
        public const int SQL_OJ_INNER = 0x00000020;
        public const int SQL_OJ_ALL_COMPARISON_OPS = 0x00000040;

        // SQL_ODBC_SQL_CONFORMANCE
        public const int SQL_OSC_CORE = 1;

        // SQL_SQL_CONFORMANCE
        public const int SQL_SC_SQL92_ENTRY = 0x00000001;

        // SQL_DATETIME_FUNCTIONS
        public const int SQL_SDF_CURRENT_DATE = 0x00000001;
        public const int SQL_SDF_CURRENT_TIME = 0x00000002;
        public const int SQL_SDF_CURRENT_TIMESTAMP = 0x00000004;

        // SQL_SQL92_PREDICATES
        public const int SQL_SP_EXISTS = 0x00000001;
        public const int SQL_SP_ISNOTNULL = 0x00000002;
        public const int SQL_SP_ISNULL = 0x00000004;
        public const int SQL_SP_UNIQUE = 0x00000100;
        public const int SQL_SP_LIKE = 0x00000200;
        public const int SQL_SP_IN = 0x00000400;
        public const int SQL_SP_BETWEEN = 0x00000800;
        public const int SQL_SP_COMPARISON = 0x00001000;
        public const int SQL_SP_QUANTIFIED_COMPARISON = 0x00002000;

        // SQL_SUBQUERIES
        public const int SQL_SQ_COMPARISON = 0x00000001;
        public const int SQL_SQ_EXISTS = 0x00000002;
        public const int SQL_SQ_IN = 0x00000004;
        public const int SQL_SQ_QUANTIFIED = 0x00000008;
        public const int SQL_SQ_CORRELATED_SUBQUERIES = 0x00000010;

        // SQL_SQL92_RELATIONAL_JOIN_OPERATORS
        public const int SQL_SRJO_CROSS_JOIN = 0x00000002;
        public const int SQL_SRJO_FULL_OUTER_JOIN = 0x00000008;
        public const int SQL_SRJO_INNER_JOIN = 0x00000010;
        public const int SQL_SRJO_LEFT_OUTER_JOIN = 0x00000040;
        public const int SQL_SRJO_RIGHT_OUTER_JOIN = 0x00000100;

        // SQL_SQL92_ROW_VALUE_CONSTRUCTOR
        public const int SQL_SRVC_VALUE_EXPRESSION = 0x00000001;
        public const int SQL_SRVC_NULL = 0x00000002;
        public const int SQL_SRVC_DEFAULT = 0x00000004;
        public const int SQL_SRVC_ROW_SUBQUERY = 0x00000008;

        // SQL_SQL92_STRING_FUNCTIONS
        public const int SQL_SSF_CONVERT = 0x00000001;
        public const int SQL_SSF_LOWER = 0x00000002;
        public const int SQL_SSF_UPPER = 0x00000004;
        public const int SQL_SSF_SUBSTRING = 0x00000008;
        public const int SQL_SSF_TRIM_BOTH = 0x00000020;
        public const int SQL_SSF_TRIM_LEADING = 0x00000040;
        public const int SQL_SSF_TRIM_TRAILING = 0x00000080;

        // SQL_SQL92_VALUE_EXPRESSIONS
        public const int SQL_SVE_CASE = 0x00000001;
        public const int SQL_SVE_CAST = 0x00000002;
        public const int SQL_SVE_COALESCE = 0x00000004;
        public const int SQL_SVE_NULLIF = 0x00000008;

        // SQL_UNION
        public const int SQL_U_UNION = 0x00000001;
        public const int SQL_U_UNION_ALL = 0x00000002;
    }
}
