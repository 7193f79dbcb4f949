/*
 * Generic SQL type codes stored as shorts. The values are explicit, out of declaration order and
 * partly negative, so compare them by value rather than by position or sign.
 */
namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Defines the SQL type constants. These values represent generic types and don't have database specific properties.
    /// </summary>
    public enum SqlType : short
    {
        Bit = -7,
        TinyInt = -6,
        SmallInt = 5,
        Integer = 4,
        BigInt = -5,
        Float = 6,
        Real = 7,
        Double = 8,
        Numeric = 2,
        Decimal = 3,
        Char = 1,
        VarChar = 12,
        LongVarChar = -1,
        WChar = -8,
        WVarChar = -9,
        WLongVarChar = -10,
        /// <summary>
        /// DateTime 9 is separate from the Type_Date, Type_Time and Type_Timestamp codes, which are
        /// 91 to 93.
        /// </summary>
        DateTime = 9,
        Type_Date = 91,
        Type_Time = 92,
        Type_Timestamp = 93,
        Binary = -2,
        VarBinary = -3,
        LongVarBinary = -4,
        Guid = -11,
        Null = 0,
        Interval = 10,
        /// <summary>
        /// Interval_Year 101 through Interval_Minute_To_Second 113 are contiguous, so a 101 to 113
        /// range check finds every specific interval type.
        /// </summary>
        Interval_Year = 101,
        Interval_Month = 102,
        Interval_Day = 103,
        Interval_Hour = 104,
        Interval_Minute = 105,
        Interval_Second = 106,
        Interval_Year_To_Month = 107,
        Interval_Day_To_Hour = 108,
        Interval_Day_To_Minute = 109,
        Interval_Day_To_Second = 110,
        Interval_Hour_To_Minute = 111,
        Interval_Hour_To_Second = 112,
        Interval_Minute_To_Second = 113,
        /// <summary>
        /// DateTimeOffset is 36, outside both the interval and Type_ ranges.
        /// </summary>
        DateTimeOffset = 36
    }
}
