/*
 * Defines a flat set of named numeric codes, grouped by a shared name prefix such as DSI_CA1_ or
 * DSI_FN_STR_, so other code can pass or compare names instead of bare numbers. Most groups are
 * bit flags whose members are distinct powers of two, meant to be OR'd into one mask and tested
 * with AND. Other groups are small enumerations compared with ==, and many are true/false pairs
 * using 1 and 0. The class holds no methods and no state. Because every member is const, C# copies
 * each value into any assembly that uses it, so changing a value also means rebuilding those
 * callers.
 */
using System.Diagnostics.CodeAnalysis;

namespace Renbevia.DotNetDSI
{
    [SuppressMessage("ReSharper", "InconsistentNaming")]
    public static class PropertyValues
    {
        /// <summary>
        /// True/false pairs like this one use 1 for true and 0 for false, so a uint field left at
        /// its default of 0 already holds the FALSE code.
        /// </summary>
        public const uint DSI_AIOSC_TRUE = 1;
        public const uint DSI_AIOSC_FALSE = 0;
        /// <summary>
        /// CAPABLE is 1 and NOT_CAPABLE is 0, so a plain nonzero test gives the same answer as
        /// comparing against DSI_ASYNC_DBC_CAPABLE.
        /// </summary>
        public const uint DSI_ASYNC_DBC_NOT_CAPABLE = 0;
        public const uint DSI_ASYNC_DBC_CAPABLE = 1;
        /// <summary>
        /// An enumeration rather than a mask: 0, 1 and 2 each name one choice, so compare with ==.
        /// OR-ing CONNECTION and STATEMENT gives 3, which names nothing in this group.
        /// </summary>
        public const uint DSI_AM_NONE = 0;
        public const uint DSI_AM_CONNECTION = 1;
        public const uint DSI_AM_STATEMENT = 2;
        public const uint DSI_ARIB_TRUE = 1;
        public const uint DSI_ARIB_FALSE = 0;
        public const uint DSI_CIFC_TRUE = 1;
        public const uint DSI_CIFC_FALSE = 0;
        /// <summary>
        /// Flag bits 1, 2 and 4, declared out of numeric order. A value reporting procedures and
        /// rolled-up counts is 0x0001 | 0x0004 = 0x0005, and (value &amp; DSI_BRC_EXPLICIT) != 0 is
        /// false for it.
        /// </summary>
        public const uint DSI_BRC_EXPLICIT = 0x0002;
        public const uint DSI_BRC_PROCEDURES = 0x0001;
        public const uint DSI_BRC_ROLLED_UP = 0x0004;
        /// <summary>
        /// Four independent bits, 1, 2, 4 and 8; all four together give 0x0F, and each can be
        /// checked on its own with AND.
        /// </summary>
        public const uint DSI_BS_ROW_COUNT_EXPLICIT = 0x00000002;
        public const uint DSI_BS_ROW_COUNT_PROC = 0x00000008;
        public const uint DSI_BS_SELECT_EXPLICIT = 0x00000001;
        public const uint DSI_BS_SELECT_PROC = 0x00000004;
        /// <summary>
        /// Cursor-attribute bits run from 0x1 up to 0x80000, and no member of this group uses 0x10
        /// or 0x20. A mask of NEXT, ABSOLUTE and RELATIVE is 1 | 2 | 4 = 7; adding BOOKMARK makes
        /// 0x0F.
        /// </summary>
        public const uint DSI_CA1_NEXT = 0x00000001;
        public const uint DSI_CA1_ABSOLUTE = 0x00000002;
        public const uint DSI_CA1_RELATIVE = 0x00000004;
        public const uint DSI_CA1_BOOKMARK = 0x00000008;
        /// <summary>
        /// EXCLUSIVE (0x80) is declared before NO_CHANGE (0x40); declaration order has no effect on
        /// the values, so this list is not sorted by bit.
        /// </summary>
        public const uint DSI_CA1_EXCLUSIVE = 0x00000080;
        public const uint DSI_CA1_NO_CHANGE = 0x00000040;
        public const uint DSI_CA1_UNLOCK = 0x00000100;
        public const uint DSI_CA1_POSITION = 0x00000200;
        public const uint DSI_CA1_UPDATE = 0x00000400;
        public const uint DSI_CA1_DELETE = 0x00000800;
        public const uint DSI_CA1_REFRESH = 0x00001000;
        public const uint DSI_CA1_POSITIONED_UPDATE = 0x00002000;
        public const uint DSI_CA1_POSITIONED_DELETE = 0x00004000;
        public const uint DSI_CA1_SELECT_FOR_UPDATE = 0x00008000;
        public const uint DSI_CA1_BULK_ADD = 0x00010000;
        public const uint DSI_CA1_BULK_UPDATE_BY_BOOKMARK = 0x00020000;
        public const uint DSI_CA1_BULK_DELETE_BY_BOOKMARK = 0x00040000;
        public const uint DSI_CA1_BULK_FETCH_BY_BOOKMARK = 0x00080000;
        /// <summary>
        /// A second mask whose numbers overlap DSI_CA1_: 0x00000001 here is read-only concurrency,
        /// but in DSI_CA1_ it is NEXT. Only the group a value came from gives a bit its meaning, so
        /// masks from the two groups must be kept apart.
        /// </summary>
        public const uint DSI_CA2_READ_ONLY_CONCURRENCY = 0x00000001;
        public const uint DSI_CA2_LOCK_CONCURRENCY = 0x00000002;
        public const uint DSI_CA2_OPT_ROWVER_CONCURRENCY = 0x00000004;
        public const uint DSI_CA2_OPT_VALUES_CONCURRENCY = 0x00000008;
        public const uint DSI_CA2_SENSITIVITY_ADDITIONS = 0x00000010;
        public const uint DSI_CA2_SENSITIVITY_DELETIONS = 0x00000020;
        public const uint DSI_CA2_SENSITIVITY_UPDATES = 0x00000040;
        public const uint DSI_CA2_MAX_ROWS_SELECT = 0x00000080;
        public const uint DSI_CA2_MAX_ROWS_INSERT = 0x00000100;
        public const uint DSI_CA2_MAX_ROWS_DELETE = 0x00000200;
        public const uint DSI_CA2_MAX_ROWS_UPDATE = 0x00000400;
        public const uint DSI_CA2_MAX_ROWS_CATALOG = 0x00000800;
        /// <summary>
        /// Built at compile time from the five MAX_ROWS bits: 0x080 | 0x100 | 0x200 | 0x400 | 0x800
        /// = 0xF80 (3968). Because it is a union, (mask &amp; DSI_CA2_MAX_ROWS_AFFECTS_ALL) != 0 is
        /// true when any one of the five is set, while a test for equality with it needs all five.
        /// A MAX_ROWS bit added later is not in it unless added to this expression.
        /// </summary>
        public const uint DSI_CA2_MAX_ROWS_AFFECTS_ALL = DSI_CA2_MAX_ROWS_SELECT | DSI_CA2_MAX_ROWS_INSERT |
                                                         DSI_CA2_MAX_ROWS_DELETE | DSI_CA2_MAX_ROWS_UPDATE |
                                                         DSI_CA2_MAX_ROWS_CATALOG;
        /// <summary>
        /// The CRC and SIMULATE bits run from 0x1000 to 0x10000, all above the MAX_ROWS bits, so
        /// none of them overlaps 0xF80.
        /// </summary>
        public const uint DSI_CA2_CRC_EXACT = 0x00001000;
        public const uint DSI_CA2_CRC_APPROXIMATE = 0x00002000;
        public const uint DSI_CA2_SIMULATE_NON_UNIQUE = 0x00004000;
        public const uint DSI_CA2_SIMULATE_TRY_UNIQUE = 0x00008000;
        public const uint DSI_CA2_SIMULATE_UNIQUE = 0x00010000;
        /// <summary>
        /// Unlike the uint groups around it, these are ushort values forming an enumeration 0, 1,
        /// 2. Assigning one to a uint widens implicitly, but putting a uint into a ushort needs an
        /// explicit cast.
        /// </summary>
        public const ushort DSI_FILE_NOT_SUPPORTED = 0x0000;
        public const ushort DSI_FILE_TABLE = 0x0001;
        public const ushort DSI_FILE_CATALOG = 0x0002;
        /// <summary>
        /// Written in decimal, but each value is a power of two from 2^0 (1) to 2^22 (4194304) with
        /// none skipped, so all 23 flags OR together to 8388607 (0x7FFFFF).
        /// </summary>
        public const uint DSI_ISV_ASSERTIONS = 1;
        public const uint DSI_ISV_CHARACTER_SETS = 2;
        public const uint DSI_ISV_CHECK_CONSTRAINTS = 4;
        public const uint DSI_ISV_COLLATIONS = 8;
        public const uint DSI_ISV_COLUMN_DOMAIN_USE = 16;
        public const uint DSI_ISV_COLUMN_PRIVILEGES = 32;
        public const uint DSI_ISV_COLUMNS = 64;
        public const uint DSI_ISV_CONSTRAINT_COLUMN_USAGE = 128;
        public const uint DSI_ISV_CONSTRAINT_TABLE_USAGE = 256;
        public const uint DSI_ISV_DOMAIN_CONSTRAINTS = 512;
        public const uint DSI_ISV_DOMAINS = 1024;
        public const uint DSI_ISV_KEY_COLUMN_USAGE = 2048;
        public const uint DSI_ISV_REFERENTIAL_CONSTRAINTS = 4096;
        public const uint DSI_ISV_SCHEMATA = 8192;
        public const uint DSI_ISV_SQL_LANGUAGES = 16384;
        public const uint DSI_ISV_TABLE_CONSTRAINTS = 32768;
        public const uint DSI_ISV_TABLE_PRIVILEGES = 65536;
        public const uint DSI_ISV_TABLES = 131072;
        public const uint DSI_ISV_TRANSLATIONS = 262144;
        public const uint DSI_ISV_USAGE_PRIVILEGES = 524288;
        public const uint DSI_ISV_VIEW_COLUMN_USAGE = 1048576;
        public const uint DSI_ISV_VIEW_TABLE_USAGE = 2097152;
        public const uint DSI_ISV_VIEWS = 4194304;
        /// <summary>
        /// Ordinal levels 1, 2, 3 rather than bits: LEVEL2 (3) equals CORE | LEVEL1 numerically, so
        /// an AND test for CORE also succeeds on LEVEL2. Compare with == instead.
        /// </summary>
        public const uint DSI_OIC_CORE = 1;
        public const uint DSI_OIC_LEVEL1 = 2;
        public const uint DSI_OIC_LEVEL2 = 3;
        /// <summary>
        /// PARC is a pair of separate bits. The PAS group that follows uses 1, 2 and 3, and since 3
        /// equals 1 | 2, its members can only be told apart with ==.
        /// </summary>
        public const uint DSI_PARC_BATCH = 0x00000001;
        public const uint DSI_PARC_NO_BATCH = 0x00000002;
        public const uint DSI_PAS_BATCH = 0x00000001;
        public const uint DSI_PAS_NO_BATCH = 0x00000002;
        public const uint DSI_PAS_NO_SELECT = 0x00000003;
        /// <summary>
        /// Each _ANY value holds its _ROWID bit plus one more: SINGLE_ANY 3 = 1 | 2,
        /// INSERT_SELECT_ANY 48 = 16 | 32, UPDATE_ANY 192 = 64 | 128, DELETE_ANY 768 = 256 | 512,
        /// SELECT_INTO_ANY 3072 = 1024 | 2048. So (mask &amp; ROWID) != 0 is also true for an ANY
        /// mask; to check for ANY, test (mask &amp; ANY) == ANY.
        /// </summary>
        public const uint DSI_RC_INSERT_SINGLE_ROWID = 1;
        public const uint DSI_RC_INSERT_SINGLE_ANY = 3;
        public const uint DSI_RC_INSERT_MULTIPLE_ROWID = 5;
        /// <summary>
        /// 15 is 1 | 2 | 4 | 8, so it already contains SINGLE_ROWID, SINGLE_ANY and MULTIPLE_ROWID
        /// (5 = 1 | 4). A mask holding it passes the full-match test for each of those four insert
        /// values.
        /// </summary>
        public const uint DSI_RC_INSERT_MULTIPLE_ANY = 15;
        public const uint DSI_RC_INSERT_SELECT_ROWID = 16;
        public const uint DSI_RC_INSERT_SELECT_ANY = 48;
        public const uint DSI_RC_UPDATE_ROWID = 64;
        public const uint DSI_RC_UPDATE_ANY = 192;
        public const uint DSI_RC_DELETE_ROWID = 256;
        public const uint DSI_RC_DELETE_ANY = 768;
        public const uint DSI_RC_SELECT_INTO_ROWID = 1024;
        public const uint DSI_RC_SELECT_INTO_ANY = 3072;
        /// <summary>
        /// A short pair, 0 and 1. C# promotes a short combined with a uint in one expression to
        /// long on both sides, so mixing this with the uint groups yields a long.
        /// </summary>
        public const short DSI_RETRIEVE_DATA_IN_NONDECREASING_ORDER = 0x0000;
        public const short DSI_RETRIEVE_DATA_ANY_ORDER = 0x0001;
        /// <summary>
        /// Three bits, 1, 2 and 4; all three together make 7.
        /// </summary>
        public const uint DSI_SDF_CURRENT_DATE = 0x00000001;
        public const uint DSI_SDF_CURRENT_TIME = 0x00000002;
        public const uint DSI_SDF_CURRENT_TIMESTAMP = 0x00000004;
        /// <summary>
        /// The delete group and the update group that follows use identical values 1, 2, 4, 8 for
        /// matching actions. A delete mask and an update mask can therefore hold the same number,
        /// and only the variable they sit in tells them apart.
        /// </summary>
        public const uint DSI_SFKD_CASCADE = 0x00000001;
        public const uint DSI_SFKD_NO_ACTION = 0x00000002;
        public const uint DSI_SFKD_SET_DEFAULT = 0x00000004;
        public const uint DSI_SFKD_SET_NULL = 0x00000008;
        public const uint DSI_SFKU_CASCADE = 0x00000001;
        public const uint DSI_SFKU_NO_ACTION = 0x00000002;
        public const uint DSI_SFKU_SET_DEFAULT = 0x00000004;
        public const uint DSI_SFKU_SET_NULL = 0x00000008;
        /// <summary>
        /// Six bits from 0x01 to 0x20; all of them OR together to 0x3F.
        /// </summary>
        public const uint DSI_SNVF_BIT_LENGTH = 0x00000001;
        public const uint DSI_SNVF_CHAR_LENGTH = 0x00000002;
        public const uint DSI_SNVF_CHARACTER_LENGTH = 0x00000004;
        public const uint DSI_SNVF_EXTRACT = 0x00000008;
        public const uint DSI_SNVF_OCTET_LENGTH = 0x00000010;
        public const uint DSI_SNVF_POSITION = 0x00000020;
        /// <summary>
        /// Declared out of numeric order: EXISTS is the lowest bit at 0x1 and QUANTIFIED_COMPARISON
        /// the highest at 0x2000. The fourteen flags use every bit from 0x1 to 0x2000 exactly once,
        /// so all together make 0x3FFF.
        /// </summary>
        public const uint DSI_SP_BETWEEN = 0x00000800;
        public const uint DSI_SP_COMPARISON = 0x00001000;
        public const uint DSI_SP_EXISTS = 0x00000001;
        public const uint DSI_SP_IN = 0x00000400;
        public const uint DSI_SP_ISNOTNULL = 0x00000002;
        public const uint DSI_SP_ISNULL = 0x00000004;
        public const uint DSI_SP_LIKE = 0x00000200;
        public const uint DSI_SP_MATCH_FULL = 0x00000008;
        public const uint DSI_SP_MATCH_PARTIAL = 0x00000010;
        public const uint DSI_SP_MATCH_UNIQUE_FULL = 0x00000020;
        public const uint DSI_SP_MATCH_UNIQUE_PARTIAL = 0x00000040;
        public const uint DSI_SP_OVERLAPS = 0x00000080;
        public const uint DSI_SP_QUANTIFIED_COMPARISON = 0x00002000;
        public const uint DSI_SP_UNIQUE = 0x00000100;
        /// <summary>
        /// The USAGE_ON bits and WITH_GRANT_OPTION take 0x1 to 0x10, and the table and column
        /// privileges take 0x20 to 0x1000. The thirteen flags fill every bit in that range, giving
        /// 0x1FFF.
        /// </summary>
        public const uint DSI_SG_DELETE_TABLE = 0x00000020;
        public const uint DSI_SG_INSERT_COLUMN = 0x00000080;
        public const uint DSI_SG_INSERT_TABLE = 0x00000040;
        public const uint DSI_SG_REFERENCES_TABLE = 0x00000100;
        public const uint DSI_SG_REFERENCES_COLUMN = 0x00000200;
        public const uint DSI_SG_SELECT_TABLE = 0x00000400;
        public const uint DSI_SG_UPDATE_COLUMN = 0x00001000;
        public const uint DSI_SG_UPDATE_TABLE = 0x00000800;
        public const uint DSI_SG_USAGE_ON_DOMAIN = 0x00000001;
        public const uint DSI_SG_USAGE_ON_CHARACTER_SET = 0x00000002;
        public const uint DSI_SG_USAGE_ON_COLLATION = 0x00000004;
        public const uint DSI_SG_USAGE_ON_TRANSLATION = 0x00000008;
        public const uint DSI_SG_WITH_GRANT_OPTION = 0x00000010;
        /// <summary>
        /// Ten join bits from 0x001 to 0x200 with no gaps, so a mask with every join type is 0x3FF.
        /// </summary>
        public const uint DSI_SRJO_CORRESPONDING_CLAUSE = 0x00000001;
        public const uint DSI_SRJO_CROSS_JOIN = 0x00000002;
        public const uint DSI_SRJO_EXCEPT_JOIN = 0x00000004;
        public const uint DSI_SRJO_FULL_OUTER_JOIN = 0x00000008;
        public const uint DSI_SRJO_INNER_JOIN = 0x00000010;
        public const uint DSI_SRJO_INTERSECT_JOIN = 0x00000020;
        public const uint DSI_SRJO_LEFT_OUTER_JOIN = 0x00000040;
        public const uint DSI_SRJO_NATURAL_JOIN = 0x00000080;
        public const uint DSI_SRJO_RIGHT_OUTER_JOIN = 0x00000100;
        public const uint DSI_SRJO_UNION_JOIN = 0x00000200;
        /// <summary>
        /// Shares names with the DSI_SG_ grant group but not values: UPDATE_COLUMN is 0x1000 there
        /// and 0x4000 here. A grant mask therefore cannot be reused as a revoke mask. The fifteen
        /// bits here fill 0x1 to 0x4000, giving 0x7FFF.
        /// </summary>
        public const uint DSI_SR_CASCADE = 0x00000020;
        public const uint DSI_SR_DELETE_TABLE = 0x00000080;
        public const uint DSI_SR_GRANT_OPTION_FOR = 0x00000010;
        public const uint DSI_SR_INSERT_COLUMN = 0x00000200;
        public const uint DSI_SR_INSERT_TABLE = 0x00000100;
        public const uint DSI_SR_REFERENCES_COLUMN = 0x00000800;
        public const uint DSI_SR_REFERENCES_TABLE = 0x00000400;
        public const uint DSI_SR_RESTRICT = 0x00000040;
        public const uint DSI_SR_SELECT_TABLE = 0x00001000;
        public const uint DSI_SR_UPDATE_COLUMN = 0x00004000;
        public const uint DSI_SR_UPDATE_TABLE = 0x00002000;
        public const uint DSI_SR_USAGE_ON_DOMAIN = 0x00000001;
        public const uint DSI_SR_USAGE_ON_CHARACTER_SET = 0x00000002;
        public const uint DSI_SR_USAGE_ON_COLLATION = 0x00000004;
        public const uint DSI_SR_USAGE_ON_TRANSLATION = 0x00000008;
        /// <summary>
        /// Four bits, 1 to 8; all together make 0x0F.
        /// </summary>
        public const uint DSI_SRVC_VALUE_EXPRESSION = 0x00000001;
        public const uint DSI_SRVC_NULL = 0x00000002;
        public const uint DSI_SRVC_DEFAULT = 0x00000004;
        public const uint DSI_SRVC_ROW_SUBQUERY = 0x00000008;
        /// <summary>
        /// Eight bits, 0x01 to 0x80. The three TRIM variants are separate bits, so a mask with all
        /// trims is 0x20 | 0x40 | 0x80 = 0xE0.
        /// </summary>
        public const uint DSI_SSF_CONVERT = 0x00000001;
        public const uint DSI_SSF_LOWER = 0x00000002;
        public const uint DSI_SSF_UPPER = 0x00000004;
        public const uint DSI_SSF_SUBSTRING = 0x00000008;
        public const uint DSI_SSF_TRANSLATE = 0x00000010;
        public const uint DSI_SSF_TRIM_BOTH = 0x00000020;
        public const uint DSI_SSF_TRIM_LEADING = 0x00000040;
        public const uint DSI_SSF_TRIM_TRAILING = 0x00000080;
        /// <summary>
        /// Four bits, 1 to 8, one per expression kind; all together make 0x0F.
        /// </summary>
        public const uint DSI_SVE_CASE = 0x00000001;
        public const uint DSI_SVE_CAST = 0x00000002;
        public const uint DSI_SVE_COALESCE = 0x00000004;
        public const uint DSI_SVE_NULLIF = 0x00000008;
        /// <summary>
        /// Two separate bits; a mask with both is 3.
        /// </summary>
        public const uint DSI_SCC_XOPEN_CLI_VERSION1 = 0x00000001;
        public const uint DSI_SCC_ISO92_CLI = 0x00000002;
        public const uint DSI_KNLZ_TRUE = 1;
        public const uint DSI_KNLZ_FALSE = 0;
        /// <summary>
        /// A ushort enumeration 1, 2, 3. No member is 0, so a ushort at its default value names
        /// none of these strategies.
        /// </summary>
        public const ushort DSI_MEM_STRATEGY_MEMORY_ONLY = 0x0001;
        public const ushort DSI_MEM_STRATEGY_REG_MEM_DISK_SWAP = 0x0002;
        public const ushort DSI_MEM_STRATEGY_LARGE_MEM_DISK_SWAP = 0x0003;
        /// <summary>
        /// SUPPORTS_KERBEROS sits in the lowest bit and the other three in the top bits 29, 30 and
        /// 31. REQUIRED_AUTH, 0x80000000, needs the unsigned type. As a constant, casting it to int
        /// does not compile outside an unchecked context, and in an unchecked context the cast
        /// gives -2147483648.
        /// </summary>
        public const uint DSI_DRIVER_IS_SUPPORTS_KERBEROS = 0x00000001;
        public const uint DSI_DRIVER_IS_EXEC_AS_USER = 0x20000000;
        public const uint DSI_DRIVER_IS_ALLOW_FAILED_AUTH_FALLBACK = 0x40000000;
        public const uint DSI_DRIVER_IS_REQUIRED_AUTH = 0x80000000;
        /// <summary>
        /// Every TRUE/FALSE pair from here through DSI_USTLSTRD_ has TRUE = 1 and FALSE = 0. ESF,
        /// UCR and TCK declare FALSE first, which changes nothing about the values.
        /// </summary>
        public const uint DSI_PLIF_TRUE = 1;
        public const uint DSI_PLIF_FALSE = 0;
        public const uint DSI_FMS_TRUE = 1;
        public const uint DSI_FMS_FALSE = 0;
        public const uint DSI_KTFZ_TRUE = 1;
        public const uint DSI_KTFZ_FALSE = 0;
        public const uint DSI_TNZ_TRUE = 1;
        public const uint DSI_TNZ_FALSE = 0;
        public const uint DSI_EDEFBC_TRUE = 1;
        public const uint DSI_EDEFBC_FALSE = 0;
        public const uint DSI_ESF_FALSE = 0;
        public const uint DSI_ESF_TRUE = 1;
        public const uint DSI_UCR_FALSE = 0;
        public const uint DSI_UCR_TRUE = 1;
        public const uint DSI_TCK_FALSE = 0;
        public const uint DSI_TCK_TRUE = 1;
        /// <summary>
        /// A single code with no FALSE partner; 1 is the only value named for it.
        /// </summary>
        public const uint DSI_RSSM_PREPARE_RESULT_TYPE = 1;
        public const uint DSI_STSL_TRUE = 1;
        public const uint DSI_STSL_FALSE = 0;
        public const uint DSI_USTLSTRD_TRUE = 1;
        public const uint DSI_USTLSTRD_FALSE = 0;
        /// <summary>
        /// OFF is 0 and INFO is 4, both signed int, unlike the uint pairs above.
        /// </summary>
        public const int DSI_LOG_QUERY_OFF = 0; // Log mode
        public const int DSI_LOG_QUERY_INFO = 4; //Log level
        /// <summary>
        /// These are int, not uint. In the DSI_DAA_ enumeration that follows, ODBC is 0, so an int
        /// field at its default compares equal to DSI_DAA_ODBC.
        /// </summary>
        public const int DSI_PROP_TRUE = 1;
        public const int DSI_PROP_FALSE = 0;
        public const int DSI_DAA_ODBC = 0;
        public const int DSI_DAA_JDBC = 1;
        public const int DSI_DAA_ADO_NET = 2;
        public const int DSI_DAA_OLE_DB = 3;
        /// <summary>
        /// Neighbouring pairs differ in type: CD, AUTOCOMMIT and AUTO_IPD are uint, while AA is
        /// int. Comparing an int value with a uint one here promotes both to long.
        /// </summary>
        public const uint DSI_PROP_CD_FALSE = 0;
        public const uint DSI_PROP_CD_TRUE = 1;
        public const int DSI_PROP_AA_TRUE = 1;
        public const int DSI_PROP_AA_FALSE = 0;
        public const uint DSI_PROP_AUTOCOMMIT_ON = 1;
        public const uint DSI_PROP_AUTOCOMMIT_OFF = 0;
        public const uint DSI_PROP_AUTO_IPD_ON = 1;
        public const uint DSI_PROP_AUTO_IPD_OFF = 0;
        /// <summary>
        /// Isolation-level bits 1, 2, 4, 8, the same values as the DSI_TXN_ group further down. A
        /// mask allowing READ_COMMITTED and SERIALIZABLE is 0x02 | 0x08 = 0x0A.
        /// </summary>
        public const uint DSI_PROP_TXN_READ_UNCOMMITTED = 0x00000001;
        public const uint DSI_PROP_TXN_READ_COMMITTED = 0x00000002;
        public const uint DSI_PROP_TXN_REPEATABLE_READ = 0x00000004;
        public const uint DSI_PROP_TXN_SERIALIZABLE = 0x00000008;
        /// <summary>
        /// DSI_AF_ALL is bit 0x40 of this aggregate mask, not a union of the others. AVG through
        /// DISTINCT fill 0x01 to 0x20, so all seven together make 0x7F.
        /// </summary>
        public const uint DSI_AF_ALL = 0x00000040;

        public const uint DSI_AF_AVG = 0x00000001;
        public const uint DSI_AF_COUNT = 0x00000002;
        public const uint DSI_AF_DISTINCT = 0x00000020;
        public const uint DSI_AF_MAX = 0x00000004;
        public const uint DSI_AF_MIN = 0x00000008;
        public const uint DSI_AF_SUM = 0x00000010;
        /// <summary>
        /// Nine bits from 0x001 to 0x100 with no gaps, giving 0x1FF for the whole group. The four
        /// constraint-timing bits (0x20 to 0x100) are separate, so DEFERRABLE and NON_DEFERRABLE
        /// can both be set in one mask.
        /// </summary>
        public const uint DSI_AD_ADD_DOMAIN_CONSTRAINT = 0x00000002;
        public const uint DSI_AD_ADD_DOMAIN_DEFAULT = 0x00000008;
        public const uint DSI_AD_CONSTRAINT_NAME_DEFINITION = 0x00000001;
        public const uint DSI_AD_DROP_DOMAIN_CONSTRAINT = 0x00000004;
        public const uint DSI_AD_DROP_DOMAIN_DEFAULT = 0x00000010;
        public const uint DSI_AD_ADD_CONSTRAINT_DEFERRABLE = 0x00000080;
        public const uint DSI_AD_ADD_CONSTRAINT_NON_DEFERRABLE = 0x00000100;
        public const uint DSI_AD_ADD_CONSTRAINT_INITIALLY_DEFERRED = 0x00000020;
        public const uint DSI_AD_ADD_CONSTRAINT_INITIALLY_IMMEDIATE = 0x00000040;
        /// <summary>
        /// The lowest member is ADD_CONSTRAINT at 0x8; no member of this group uses 0x1, 0x2, 0x4
        /// or 0x10. The highest is CONSTRAINT_NON_DEFERRABLE at 0x80000.
        /// </summary>
        public const uint DSI_AT_ADD_COLUMN_COLLATION = 0x00000080;
        public const uint DSI_AT_ADD_COLUMN_DEFAULT = 0x00000040;
        public const uint DSI_AT_ADD_COLUMN_SINGLE = 0x00000020;
        public const uint DSI_AT_ADD_CONSTRAINT = 0x00000008;
        public const uint DSI_AT_ADD_TABLE_CONSTRAINT = 0x00001000;
        public const uint DSI_AT_CONSTRAINT_NAME_DEFINITION = 0x00008000;
        public const uint DSI_AT_DROP_COLUMN_CASCADE = 0x00000400;
        public const uint DSI_AT_DROP_COLUMN_DEFAULT = 0x00000200;
        public const uint DSI_AT_DROP_COLUMN_RESTRICT = 0x00000800;
        public const uint DSI_AT_DROP_TABLE_CONSTRAINT_CASCADE = 0x00002000;
        public const uint DSI_AT_DROP_TABLE_CONSTRAINT_RESTRICT = 0x00004000;
        public const uint DSI_AT_SET_COLUMN_DEFAULT = 0x00000100;
        public const uint DSI_AT_CONSTRAINT_INITIALLY_DEFERRED = 0x00010000;
        public const uint DSI_AT_CONSTRAINT_INITIALLY_IMMEDIATE = 0x00020000;
        public const uint DSI_AT_CONSTRAINT_DEFERRABLE = 0x00040000;
        public const uint DSI_AT_CONSTRAINT_NON_DEFERRABLE = 0x00080000;
        /// <summary>
        /// Seven bits from 0x01 to 0x40; all together make 0x7F.
        /// </summary>
        public const uint DSI_BP_CLOSE = 0x00000001;
        public const uint DSI_BP_DELETE = 0x00000002;
        public const uint DSI_BP_DROP = 0x00000004;
        public const uint DSI_BP_TRANSACTION = 0x00000008;
        public const uint DSI_BP_UPDATE = 0x00000010;
        public const uint DSI_BP_OTHER_HSTMT = 0x00000020;
        public const uint DSI_BP_SCROLL = 0x00000040;
        /// <summary>
        /// A ushort pair, START 1 and END 2; neither is 0.
        /// </summary>
        public const ushort DSI_CL_START = 0x0001;
        public const ushort DSI_CL_END = 0x0002;
        /// <summary>
        /// Five bits, 0x01 to 0x10, totalling 0x1F. DSI_SU_ further down repeats the same five
        /// values under matching names.
        /// </summary>
        public const uint DSI_CU_DML_STATEMENTS = 0x00000001;
        public const uint DSI_CU_PROCEDURE_INVOCATION = 0x00000002;
        public const uint DSI_CU_TABLE_DEFINITION = 0x00000004;
        public const uint DSI_CU_INDEX_DEFINITION = 0x00000008;
        public const uint DSI_CU_PRIVILEGE_DEFINITION = 0x00000010;
        /// <summary>
        /// DSI_CB_NULL shares the value 0 and the type ushort with DSI_CB_DELETE further down. A CB
        /// value alone does not say which of the two groups it belongs to.
        /// </summary>
        public const ushort DSI_CB_NULL = 0x0000;
        public const ushort DSI_CB_NON_NULL = 0x0001;
        /// <summary>
        /// READ_WRITE is 0, so a uint field left at its default reads as read-write, not read-only.
        /// </summary>
        public const uint DSI_PROP_MODE_READ_ONLY = 1;
        public const uint DSI_PROP_MODE_READ_WRITE = 0;
        /// <summary>
        /// Conversion-target bits from 0x1 (CHAR) to 0x1000000 (GUID), declared alphabetically
        /// rather than by value. A mask of CHAR, VARCHAR and WVARCHAR is 0x000001 | 0x000100 |
        /// 0x800000 = 0x800101.
        /// </summary>
        public const uint DSI_CVT_BIGINT = 0x00004000;
        public const uint DSI_CVT_BINARY = 0x00000400;
        public const uint DSI_CVT_BIT = 0x00001000;
        public const uint DSI_CVT_CHAR = 0x00000001;
        public const uint DSI_CVT_GUID = 0x01000000;
        public const uint DSI_CVT_DATE = 0x00008000;
        public const uint DSI_CVT_DECIMAL = 0x00000004;
        public const uint DSI_CVT_DOUBLE = 0x00000080;
        public const uint DSI_CVT_FLOAT = 0x00000020;
        public const uint DSI_CVT_INTEGER = 0x00000008;
        public const uint DSI_CVT_INTERVAL_YEAR_MONTH = 0x00080000;
        public const uint DSI_CVT_INTERVAL_DAY_TIME = 0x00100000;
        public const uint DSI_CVT_LONGVARBINARY = 0x00040000;
        public const uint DSI_CVT_LONGVARCHAR = 0x00000200;
        public const uint DSI_CVT_NUMERIC = 0x00000002;
        public const uint DSI_CVT_REAL = 0x00000040;
        public const uint DSI_CVT_SMALLINT = 0x00000010;
        public const uint DSI_CVT_TIME = 0x00010000;
        public const uint DSI_CVT_TIMESTAMP = 0x00020000;
        public const uint DSI_CVT_TINYINT = 0x00002000;
        public const uint DSI_CVT_VARBINARY = 0x00000800;
        public const uint DSI_CVT_VARCHAR = 0x00000100;
        public const uint DSI_CVT_WCHAR = 0x00200000;
        public const uint DSI_CVT_WLONGVARCHAR = 0x00400000;
        public const uint DSI_CVT_WVARCHAR = 0x00800000;
        /// <summary>
        /// Two bits; a mask allowing both CONVERT and CAST is 3.
        /// </summary>
        public const uint DSI_FN_CVT_CONVERT = 0x00000001;
        public const uint DSI_FN_CVT_CAST = 0x00000002;
        /// <summary>
        /// A ushort enumeration NONE 0, DIFFERENT 1, ANY 2, declared with ANY first; compare with
        /// ==.
        /// </summary>
        public const ushort DSI_CN_ANY = 0x0002;
        public const ushort DSI_CN_NONE = 0x0000;
        public const ushort DSI_CN_DIFFERENT = 0x0001;
        /// <summary>
        /// CREATE_ASSERTION takes 0x1 and the four constraint-timing bits take 0x10 to 0x80. No
        /// member of this group uses 0x2, 0x4 or 0x8.
        /// </summary>
        public const uint DSI_CA_CREATE_ASSERTION = 0x00000001;
        public const uint DSI_CA_CONSTRAINT_INITIALLY_DEFERRED = 0x00000010;
        public const uint DSI_CA_CONSTRAINT_INITIALLY_IMMEDIATE = 0x00000020;
        public const uint DSI_CA_CONSTRAINT_DEFERRABLE = 0x00000040;
        public const uint DSI_CA_CONSTRAINT_NON_DEFERRABLE = 0x00000080;
        /// <summary>
        /// Three bits, 1, 2 and 4 (7 for all); DSI_CCOL_ below has a single bit.
        /// </summary>
        public const uint DSI_CCS_CREATE_CHARACTER_SET = 0x00000001;
        public const uint DSI_CCS_COLLATE_CLAUSE = 0x00000002;
        public const uint DSI_CCS_LIMITED_COLLATION = 0x00000004;
        public const uint DSI_CCOL_CREATE_COLLATION = 0x00000001;
        /// <summary>
        /// Nine bits from 0x001 to 0x100 with no gaps, giving 0x1FF. They are declared out of
        /// order: CONSTRAINT_NAME_DEFINITION is 0x10, between COLLATION 0x8 and the timing bits.
        /// </summary>
        public const uint DSI_CDO_CREATE_DOMAIN = 0x00000001;
        public const uint DSI_CDO_CONSTRAINT_NAME_DEFINITION = 0x00000010;
        public const uint DSI_CDO_DEFAULT = 0x00000002;
        public const uint DSI_CDO_CONSTRAINT = 0x00000004;
        public const uint DSI_CDO_COLLATION = 0x00000008;
        public const uint DSI_CDO_CONSTRAINT_INITIALLY_DEFERRED = 0x00000020;
        public const uint DSI_CDO_CONSTRAINT_INITIALLY_IMMEDIATE = 0x00000040;
        public const uint DSI_CDO_CONSTRAINT_DEFERRABLE = 0x00000080;
        public const uint DSI_CDO_CONSTRAINT_NON_DEFERRABLE = 0x00000100;
        /// <summary>
        /// Three bits, 1, 2, 4; all together make 7.
        /// </summary>
        public const uint DSI_CS_CREATE_SCHEMA = 0x00000001;
        public const uint DSI_CS_AUTHORIZATION = 0x00000002;
        public const uint DSI_CS_DEFAULT_CHARACTER_SET = 0x00000004;
        /// <summary>
        /// Fourteen bits covering 0x1 to 0x2000 with no gaps, so all together make 0x3FFF.
        /// COMMIT_PRESERVE and COMMIT_DELETE, and GLOBAL_ and LOCAL_TEMPORARY, are separate bits.
        /// </summary>
        public const uint DSI_CT_CREATE_TABLE = 0x00000001;
        public const uint DSI_CT_TABLE_CONSTRAINT = 0x00001000;
        public const uint DSI_CT_CONSTRAINT_NAME_DEFINITION = 0x00002000;
        public const uint DSI_CT_COMMIT_PRESERVE = 0x00000002;
        public const uint DSI_CT_COMMIT_DELETE = 0x00000004;
        public const uint DSI_CT_GLOBAL_TEMPORARY = 0x00000008;
        public const uint DSI_CT_LOCAL_TEMPORARY = 0x00000010;
        public const uint DSI_CT_COLUMN_CONSTRAINT = 0x00000200;
        public const uint DSI_CT_COLUMN_DEFAULT = 0x00000400;
        public const uint DSI_CT_COLUMN_COLLATION = 0x00000800;
        public const uint DSI_CT_CONSTRAINT_INITIALLY_DEFERRED = 0x00000020;
        public const uint DSI_CT_CONSTRAINT_INITIALLY_IMMEDIATE = 0x00000040;
        public const uint DSI_CT_CONSTRAINT_DEFERRABLE = 0x00000080;
        public const uint DSI_CT_CONSTRAINT_NON_DEFERRABLE = 0x00000100;
        /// <summary>
        /// CTR has a single bit. The DSI_CV_ view group that follows has four bits, 1 to 8,
        /// totalling 0x0F.
        /// </summary>
        public const uint DSI_CTR_CREATE_TRANSLATION = 0x00000001;
        public const uint DSI_CV_CREATE_VIEW = 0x00000001;
        public const uint DSI_CV_CHECK_OPTION = 0x00000002;
        public const uint DSI_CV_CASCADED = 0x00000004;
        public const uint DSI_CV_LOCAL = 0x00000008;
        /// <summary>
        /// A ushort enumeration 0, 1, 2 that shares the CB prefix and the value 0 with DSI_CB_NULL
        /// above.
        /// </summary>
        public const ushort DSI_CB_DELETE = 0x0000;
        public const ushort DSI_CB_CLOSE = 0x0001;
        public const ushort DSI_CB_PRESERVE = 0x0002;
        /// <summary>
        /// A ulong enumeration declared out of order. UNSPECIFIED is 0, so a ulong at its default
        /// means unspecified, SENSITIVE is 1 and INSENSITIVE is 2.
        /// </summary>
        public const ulong DSI_INSENSITIVE = 2;
        public const ulong DSI_UNSPECIFIED = 0;
        public const ulong DSI_SENSITIVE = 1;
        /// <summary>
        /// Sixteen bits from 0x0001 to 0x8000 with no gaps, so a mask with every date, time and
        /// interval literal is 0xFFFF.
        /// </summary>
        public const uint DSI_DL_SQL92_DATE = 0x00000001;
        public const uint DSI_DL_SQL92_TIME = 0x00000002;
        public const uint DSI_DL_SQL92_TIMESTAMP = 0x00000004;
        public const uint DSI_DL_SQL92_INTERVAL_YEAR = 0x00000008;
        public const uint DSI_DL_SQL92_INTERVAL_MONTH = 0x00000010;
        public const uint DSI_DL_SQL92_INTERVAL_DAY = 0x00000020;
        public const uint DSI_DL_SQL92_INTERVAL_HOUR = 0x00000040;
        public const uint DSI_DL_SQL92_INTERVAL_MINUTE = 0x00000080;
        public const uint DSI_DL_SQL92_INTERVAL_SECOND = 0x00000100;
        public const uint DSI_DL_SQL92_INTERVAL_YEAR_TO_MONTH = 0x00000200;
        public const uint DSI_DL_SQL92_INTERVAL_DAY_TO_HOUR = 0x00000400;
        public const uint DSI_DL_SQL92_INTERVAL_DAY_TO_MINUTE = 0x00000800;
        public const uint DSI_DL_SQL92_INTERVAL_DAY_TO_SECOND = 0x00001000;
        public const uint DSI_DL_SQL92_INTERVAL_HOUR_TO_MINUTE = 0x00002000;
        public const uint DSI_DL_SQL92_INTERVAL_HOUR_TO_SECOND = 0x00004000;
        public const uint DSI_DL_SQL92_INTERVAL_MINUTE_TO_SECOND = 0x00008000;
        /// <summary>
        /// Two bits; a mask allowing both create and drop index is 3.
        /// </summary>
        public const uint DSI_DI_CREATE_INDEX = 0x00000001;
        public const uint DSI_DI_DROP_INDEX = 0x00000002;
        /// <summary>
        /// Holds the same values as DSI_PROP_TXN_ above, so a mask built from either group compares
        /// equal when it holds the same levels.
        /// </summary>
        public const uint DSI_TXN_READ_UNCOMMITTED = 0x00000001;
        public const uint DSI_TXN_READ_COMMITTED = 0x00000002;
        public const uint DSI_TXN_REPEATABLE_READ = 0x00000004;
        public const uint DSI_TXN_SERIALIZABLE = 0x00000008;
        /// <summary>
        /// Each single-action drop group uses 1 for the drop itself. DD, DS, DT and DV all add
        /// RESTRICT 2 and CASCADE 4, so a mask with all three is 7.
        /// </summary>
        public const uint DSI_DA_DROP_ASSERTION = 0x00000001;
        public const uint DSI_DCS_DROP_CHARACTER_SET = 0x00000001;
        public const uint DSI_DC_DROP_COLLATION = 0x00000001;
        public const uint DSI_DD_DROP_DOMAIN = 0x00000001;
        public const uint DSI_DD_CASCADE = 0x00000004;
        public const uint DSI_DD_RESTRICT = 0x00000002;
        public const uint DSI_DS_DROP_SCHEMA = 0x00000001;
        public const uint DSI_DS_CASCADE = 0x00000004;
        public const uint DSI_DS_RESTRICT = 0x00000002;
        public const uint DSI_DT_DROP_TABLE = 0x00000001;
        public const uint DSI_DT_CASCADE = 0x00000004;
        public const uint DSI_DT_RESTRICT = 0x00000002;
        public const uint DSI_DTR_DROP_TRANSLATION = 0x00000001;
        public const uint DSI_DV_DROP_VIEW = 0x00000001;
        public const uint DSI_DV_CASCADE = 0x00000004;
        public const uint DSI_DV_RESTRICT = 0x00000002;
        /// <summary>
        /// GB_COLLATE is a uint bit, while the other GB members are a ushort enumeration 0 to 3.
        /// The two kinds are separate values even though they share a prefix.
        /// </summary>
        public const uint DSI_GB_COLLATE = 0x00000004;
        public const ushort DSI_GB_NOT_SUPPORTED = 0x0000;
        public const ushort DSI_GB_GROUP_BY_EQUALS_SELECT = 0x0001;
        public const ushort DSI_GB_GROUP_BY_CONTAINS_SELECT = 0x0002;
        public const ushort DSI_GB_NO_RELATION = 0x0003;
        /// <summary>
        /// A ushort enumeration 1 to 4 with no member at 0; compare with ==.
        /// </summary>
        public const ushort DSI_IC_UPPER = 0x0001;
        public const ushort DSI_IC_LOWER = 0x0002;
        public const ushort DSI_IC_SENSITIVE = 0x0003;
        public const ushort DSI_IC_MIXED = 0x0004;
        /// <summary>
        /// NONE is 0, and ALL is built at compile time as ASC | DESC = 3. (mask &amp; DSI_IK_ALL)
        /// == DSI_IK_ALL means both orders are supported.
        /// </summary>
        public const uint DSI_IK_NONE = 0x00000000;
        public const uint DSI_IK_ASC = 0x00000001;
        public const uint DSI_IK_DESC = 0x00000002;
        public const uint DSI_IK_ALL = DSI_IK_ASC | DSI_IK_DESC;
        /// <summary>
        /// Three bits, 1, 2, 4; all together make 7.
        /// </summary>
        public const uint DSI_IS_INSERT_LITERALS = 0x00000001;
        public const uint DSI_IS_INSERT_SEARCHED = 0x00000002;
        public const uint DSI_IS_SELECT_INTO = 0x00000004;
        /// <summary>
        /// A ushort pair in which NULL is 0 and NON_NULL is 1.
        /// </summary>
        public const ushort DSI_NNC_NULL = 0x0000;
        public const ushort DSI_NNC_NON_NULL = 0x0001;
        /// <summary>
        /// A ushort enumeration HIGH 0, LOW 1, START 2, END 4, with END declared first. The values
        /// are not combined, so compare with ==.
        /// </summary>
        public const ushort DSI_NC_END = 0x0004;
        public const ushort DSI_NC_HIGH = 0x0000;
        public const ushort DSI_NC_LOW = 0x0001;
        public const ushort DSI_NC_START = 0x0002;
        /// <summary>
        /// Numeric-function bits declared alphabetically. The 24 flags use every bit from 0x000001
        /// (ABS) to 0x800000 (TRUNCATE) exactly once, so a mask with all of them is 0xFFFFFF.
        /// </summary>
        public const uint DSI_FN_NUM_ABS = 0x00000001;
        public const uint DSI_FN_NUM_ACOS = 0x00000002;
        public const uint DSI_FN_NUM_ASIN = 0x00000004;
        public const uint DSI_FN_NUM_ATAN = 0x00000008;
        public const uint DSI_FN_NUM_ATAN2 = 0x00000010;
        public const uint DSI_FN_NUM_CEILING = 0x00000020;
        public const uint DSI_FN_NUM_COS = 0x00000040;
        public const uint DSI_FN_NUM_COT = 0x00000080;
        public const uint DSI_FN_NUM_DEGREES = 0x00040000;
        public const uint DSI_FN_NUM_EXP = 0x00000100;
        public const uint DSI_FN_NUM_FLOOR = 0x00000200;
        public const uint DSI_FN_NUM_LOG = 0x00000400;
        public const uint DSI_FN_NUM_LOG10 = 0x00080000;
        public const uint DSI_FN_NUM_MOD = 0x00000800;
        public const uint DSI_FN_NUM_PI = 0x00010000;
        public const uint DSI_FN_NUM_POWER = 0x00100000;
        public const uint DSI_FN_NUM_RADIANS = 0x00200000;
        public const uint DSI_FN_NUM_RAND = 0x00020000;
        public const uint DSI_FN_NUM_ROUND = 0x00400000;
        public const uint DSI_FN_NUM_SIGN = 0x00001000;
        public const uint DSI_FN_NUM_SIN = 0x00002000;
        public const uint DSI_FN_NUM_SQRT = 0x00004000;
        public const uint DSI_FN_NUM_TAN = 0x00008000;
        public const uint DSI_FN_NUM_TRUNCATE = 0x00800000;
        /// <summary>
        /// Seven bits from 0x01 to 0x40; all together make 0x7F.
        /// </summary>
        public const uint DSI_OJ_LEFT = 0x00000001;
        public const uint DSI_OJ_RIGHT = 0x00000002;
        public const uint DSI_OJ_FULL = 0x00000004;
        public const uint DSI_OJ_NESTED = 0x00000008;
        public const uint DSI_OJ_NOT_ORDERED = 0x00000010;
        public const uint DSI_OJ_INNER = 0x00000020;
        public const uint DSI_OJ_ALL_COMPARISON_OPS = 0x00000040;
        /// <summary>
        /// The same five values and names as DSI_CU_, one bit each from 0x01 to 0x10.
        /// </summary>
        public const uint DSI_SU_DML_STATEMENTS = 0x00000001;
        public const uint DSI_SU_PROCEDURE_INVOCATION = 0x00000002;
        public const uint DSI_SU_TABLE_DEFINITION = 0x00000004;
        public const uint DSI_SU_INDEX_DEFINITION = 0x00000008;
        public const uint DSI_SU_PRIVILEGE_DEFINITION = 0x00000010;
        /// <summary>
        /// Conformance codes declared with FULL (8) before INTERMEDIATE (4). Each is a distinct
        /// bit, 1 to 8.
        /// </summary>
        public const uint DSI_SC_SQL92_ENTRY = 0x00000001;
        public const uint DSI_SC_FIPS127_2_TRANSITIONAL = 0x00000002;
        public const uint DSI_SC_SQL92_FULL = 0x00000008;
        public const uint DSI_SC_SQL92_INTERMEDIATE = 0x00000004;
        /// <summary>
        /// String-function bits declared alphabetically, from CONCAT 0x1 to POSITION 0x800000. No
        /// member of this group uses 0x200000, so a mask with all of them is 0xDFFFFF, not
        /// 0xFFFFFF.
        /// </summary>
        public const uint DSI_FN_STR_ASCII = 0x00002000;
        public const uint DSI_FN_STR_BIT_LENGTH = 0x00080000;
        public const uint DSI_FN_STR_CHAR = 0x00004000;
        public const uint DSI_FN_STR_CHAR_LENGTH = 0x00100000;
        public const uint DSI_FN_STR_CONCAT = 0x00000001;
        public const uint DSI_FN_STR_DIFFERENCE = 0x00008000;
        public const uint DSI_FN_STR_INSERT = 0x00000002;
        public const uint DSI_FN_STR_LCASE = 0x00000040;
        public const uint DSI_FN_STR_LEFT = 0x00000004;
        public const uint DSI_FN_STR_LENGTH = 0x00000010;
        public const uint DSI_FN_STR_LOCATE = 0x00000020;
        public const uint DSI_FN_STR_LOCATE_2 = 0x00010000;
        public const uint DSI_FN_STR_LTRIM = 0x00000008;
        public const uint DSI_FN_STR_OCTET_LENGTH = 0x00400000;
        public const uint DSI_FN_STR_POSITION = 0x00800000;
        public const uint DSI_FN_STR_REPEAT = 0x00000080;
        public const uint DSI_FN_STR_REPLACE = 0x00000100;
        public const uint DSI_FN_STR_RIGHT = 0x00000200;
        public const uint DSI_FN_STR_RTRIM = 0x00000400;
        public const uint DSI_FN_STR_SOUNDEX = 0x00020000;
        public const uint DSI_FN_STR_SPACE = 0x00040000;
        public const uint DSI_FN_STR_SUBSTRING = 0x00000800;
        public const uint DSI_FN_STR_UCASE = 0x00001000;
        /// <summary>
        /// Five bits, 0x01 to 0x10, with CORRELATED_SUBQUERIES declared first; all together make
        /// 0x1F.
        /// </summary>
        public const uint DSI_SQ_CORRELATED_SUBQUERIES = 0x00000010;
        public const uint DSI_SQ_COMPARISON = 0x00000001;
        public const uint DSI_SQ_EXISTS = 0x00000002;
        public const uint DSI_SQ_IN = 0x00000004;
        public const uint DSI_SQ_QUANTIFIED = 0x00000008;
        /// <summary>
        /// Three bits: USERNAME 1, DBNAME 2, IFNULL 4, so all three make 7.
        /// </summary>
        public const uint DSI_FN_SYS_DBNAME = 0x00000002;
        public const uint DSI_FN_SYS_IFNULL = 0x00000004;
        public const uint DSI_FN_SYS_USERNAME = 0x00000001;
        /// <summary>
        /// Nine interval bits from FRAC_SECOND 0x001 to YEAR 0x100; all together make 0x1FF.
        /// </summary>
        public const uint DSI_FN_TSI_FRAC_SECOND = 0x00000001;
        public const uint DSI_FN_TSI_SECOND = 0x00000002;
        public const uint DSI_FN_TSI_MINUTE = 0x00000004;
        public const uint DSI_FN_TSI_HOUR = 0x00000008;
        public const uint DSI_FN_TSI_DAY = 0x00000010;
        public const uint DSI_FN_TSI_WEEK = 0x00000020;
        public const uint DSI_FN_TSI_MONTH = 0x00000040;
        public const uint DSI_FN_TSI_QUARTER = 0x00000080;
        public const uint DSI_FN_TSI_YEAR = 0x00000100;
        /// <summary>
        /// Declared out of order, but the 21 flags cover every bit from NOW 0x000001 to EXTRACT
        /// 0x100000 exactly once, so all together make 0x1FFFFF.
        /// </summary>
        public const uint DSI_FN_TD_CURRENT_DATE = 0x00020000;
        public const uint DSI_FN_TD_CURRENT_TIME = 0x00040000;
        public const uint DSI_FN_TD_CURRENT_TIMESTAMP = 0x00080000;
        public const uint DSI_FN_TD_CURDATE = 0x00000002;
        public const uint DSI_FN_TD_CURTIME = 0x00000200;
        public const uint DSI_FN_TD_DAYNAME = 0x00008000;
        public const uint DSI_FN_TD_DAYOFMONTH = 0x00000004;
        public const uint DSI_FN_TD_DAYOFWEEK = 0x00000008;
        public const uint DSI_FN_TD_DAYOFYEAR = 0x00000010;
        public const uint DSI_FN_TD_EXTRACT = 0x00100000;
        public const uint DSI_FN_TD_HOUR = 0x00000400;
        public const uint DSI_FN_TD_MINUTE = 0x00000800;
        public const uint DSI_FN_TD_MONTH = 0x00000020;
        public const uint DSI_FN_TD_MONTHNAME = 0x00010000;
        public const uint DSI_FN_TD_NOW = 0x00000001;
        public const uint DSI_FN_TD_QUARTER = 0x00000040;
        public const uint DSI_FN_TD_SECOND = 0x00001000;
        public const uint DSI_FN_TD_TIMESTAMPADD = 0x00002000;
        public const uint DSI_FN_TD_TIMESTAMPDIFF = 0x00004000;
        public const uint DSI_FN_TD_WEEK = 0x00000080;
        public const uint DSI_FN_TD_YEAR = 0x00000100;
        /// <summary>
        /// A ushort enumeration, not bits: ALL is 2 yet declared after DML, and DDL_COMMIT 3 equals
        /// DML | ALL numerically. Compare with ==.
        /// </summary>
        public const ushort DSI_TC_NONE = 0x0000;
        public const ushort DSI_TC_DML = 0x0001;
        public const ushort DSI_TC_DDL_COMMIT = 0x0003;
        public const ushort DSI_TC_DDL_IGNORE = 0x0004;
        public const ushort DSI_TC_ALL = 0x0002;
        /// <summary>
        /// Two bits; a mask allowing both UNION and UNION ALL is 3.
        /// </summary>
        public const uint DSI_U_UNION = 0x00000001;
        public const uint DSI_U_UNION_ALL = 0x00000002;
        /// <summary>
        /// A short enumeration 0, 1, 2, the lowest being MINIMUM at 0.
        /// </summary>
        public const short DSI_OSC_MINIMUM = 0;
        public const short DSI_OSC_CORE = 1;
        public const short DSI_OSC_EXTENDED = 2;
        public const uint DSI_ACA_TRUE = 1;
        public const uint DSI_ACA_FALSE = 0;
        /// <summary>
        /// OPEEB, SOE and OVPC are each small groups of separate bits. Within each group the bits
        /// can be OR'd, for example ALLOW_FEWER | ALLOW_MORE = 3.
        /// </summary>
        public const uint DSI_OPEEB_COUNT_IGNORED = 0x00000001;
        public const uint DSI_OPEEB_WARN_MULTI = 0x00000002;
        public const uint DSI_OPEEB_WARN_SINGLE = 0x00000004;
        public const uint DSI_SOE_STATEMENT_BATCH = 0x00000001;
        public const uint DSI_SOE_MULTI_PARAM_SET = 0x00000002;
        public const uint DSI_OVPC_ALLOW_FEWER = 0x00000001;
        public const uint DSI_OVPC_ALLOW_MORE = 0x00000002;
        /// <summary>
        /// The ulong defaults for max length, max rows and query timeout are 0, while the
        /// rowset-size default below is 1.
        /// </summary>
        public const ulong DSI_PROP_MAX_LENGTH_DEFAULT = 0;
        public const ulong DSI_PROP_MAX_ROWS_DEFAULT = 0;
        public const ulong DSI_PROP_QUERY_TIMEOUT_DEFAULT = 0;
        /// <summary>
        /// The RD and NS ulong on/off pairs use ON = 1 and OFF = 0, declared in opposite orders.
        /// </summary>
        public const ulong DSI_RD_ON = 1;
        public const ulong DSI_RD_OFF = 0;
        public const ulong DSI_PROP_ROWSET_SIZE_DEFAULT = 1;
        public const ulong DSI_NS_OFF = 0;
        public const ulong DSI_NS_ON = 1;
        /// <summary>
        /// Cursor types as ushort powers of two, 1, 2, 4 and 8. Their distinct bits allow several
        /// to be OR'd into one mask, for example STATIC | KEYSET = 5.
        /// </summary>
        public const ushort DSI_CURSOR_STATIC = 1;
        public const ushort DSI_CURSOR_DYNAMIC = 2;
        public const ushort DSI_CURSOR_KEYSET = 4;
        public const ushort DSI_CURSOR_MIXED = 8;
        /// <summary>
        /// A short enumeration in which UNKNOWN is 0.
        /// </summary>
        public const short DSI_PT_UNKNOWN = 0;
        public const short DSI_PT_PROCEDURE = 1;
        public const short DSI_PT_FUNCTION = 2;

        /// <summary>
        /// A short enumeration 0 to 5 of parameter roles, with DSI_RESULT_COL taking 3 between
        /// INPUT_OUTPUT and OUTPUT; compare with ==.
        /// </summary>
        public const short DSI_PARAM_TYPE_UNKNOWN = 0;
        public const short DSI_PARAM_INPUT = 1;
        public const short DSI_PARAM_INPUT_OUTPUT = 2;
        public const short DSI_RESULT_COL = 3;
        public const short DSI_PARAM_OUTPUT = 4;
        public const short DSI_RETURN_VALUE = 5;
        /// <summary>
        /// One short sequence shared by referential actions (0, 2, 3, 4) and deferrability (5, 6,
        /// 7); no member here is 1. These are codes, not bits, so compare with ==.
        /// </summary>
        public const short DSI_CASCADE = 0;
        public const short DSI_SET_NULL = 2;
        public const short DSI_NO_ACTION = 3;
        public const short DSI_SET_DEFAULT = 4;
        public const short DSI_INITIALLY_DEFERRED = 5;
        public const short DSI_INITIALLY_IMMEDIATE = 6;
        public const short DSI_NOT_DEFERRABLE = 7;
        /// <summary>
        /// A short enumeration 0 to 3, in which TABLE_STAT is 0 and the three index kinds follow.
        /// </summary>
        public const short DSI_TABLE_STAT = 0;
        public const short DSI_INDEX_CLUSTERED = 1;
        public const short DSI_INDEX_HASHED = 2;
        public const short DSI_INDEX_OTHER = 3;
        /// <summary>
        /// Two ushort pairs, each using 0 and 1. UNIQUE/ALL and QUICK/ENSURE share those numbers,
        /// so the variable holding a value must say which pair it is.
        /// </summary>
        public const ushort DSI_INDEX_UNIQUE = 0;
        public const ushort DSI_INDEX_ALL = 1;
        public const ushort DSI_QUICK = 0;
        public const ushort DSI_ENSURE = 1;
        /// <summary>
        /// A short enumeration 0 to 3 of searchability levels in which NONE is 0; compare with ==.
        /// </summary>
        public const short DSI_PRED_NONE = 0;
        public const short DSI_PRED_CHAR = 1;
        public const short DSI_PRED_BASIC = 2;
        public const short DSI_SEARCHABLE = 3;
        /// <summary>
        /// A short enumeration 0 to 2 running from CURROW to SESSION.
        /// </summary>
        public const short DSI_SCOPE_CURROW = 0;
        public const short DSI_SCOPE_TRANSACTION = 1;
        public const short DSI_SCOPE_SESSION = 2;
        /// <summary>
        /// A short enumeration 0 to 2 in which UNKNOWN is 0.
        /// </summary>
        public const short DSI_PC_UNKNOWN = 0;
        public const short DSI_PC_NON_PSEUDO = 1;
        public const short DSI_PC_PSEUDO = 2;
        /// <summary>
        /// Two short codes, 1 and 2; neither group member is 0.
        /// </summary>
        public const short DSI_BEST_ROWID = 1;
        public const short DSI_ROWVER = 2;
        /// <summary>
        /// NOW is -1, which is why this group is signed short; AUTO is 0, so a short at its default
        /// means automatic refresh.
        /// </summary>
        public const short DSI_CONN_REFRESH_NOW = -1;
        public const short DSI_CONN_REFRESH_AUTO = 0;
        public const short DSI_CONN_REFRESH_MANUAL = 1;
    }
}
