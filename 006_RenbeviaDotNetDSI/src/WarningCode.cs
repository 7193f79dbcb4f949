/*
 * Warning codes with explicit values that skip 2 and 13, so the 13 members span 0 to 14 and are
 * not consecutive indexes.
 */
namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// Warning codes
    /// </summary>
    public enum WarningCode
    {
        GENERAL_WARNING = 0,
        CURSOR_OPER_CONFLICT = 1,
        NULL_VAL_ELIM_IN_SET_FUNC = 3,
        STR_RIGHT_TRUNC_WARNING = 4,
        PRIVILEGE_NOT_REVOKED = 5,
        PRIVILEGE_NOT_GRANTED = 6,
        INVALID_CONN_STR_ATTR = 7,
        ERR_IN_ROW = 8,
        OPT_VAL_CHANGED = 9,
        CANCEL_TREATED_AS_CLOSE = 10,
        FETCH_BEFORE_FIRST_ROWSET_RETURNED = 11,
        FRACTIONAL_TRUNC = 12,
        /// <summary>
        /// This member is 14 because value 13 is unused.
        /// </summary>
        INVALID_KEYWORD = 14,
    }
}
