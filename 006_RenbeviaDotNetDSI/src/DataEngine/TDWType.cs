namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Enum of the TDW types are the WTypes used for data-representation in the Driver.
    /// They are understandable by both the Datawrapper and the Driver.
    /// </summary>
    public enum TDWType : short
    {
        /// <summary>
        /// Min and Max bound the range of valid values, so any new type must move Max.
        /// </summary>
        Min = 0,
        Bit = 0,
        STinyInt = 1,
        UTinyInt = 2,
        SSmallInt = 3,
        USmallInt = 4,
        SInteger = 5,
        UInteger = 6,
        SBigInt = 7,
        UBigInt = 8,
        Float = 9,
        Real = 10,
        Double = 11,
        Numeric = 12,
        Decimal = 13,
        Char = 14,
        VarChar = 15,
        LongVarChar = 16,
        WChar = 17,
        WVarChar = 18,
        WLongVarChar = 19,
        DateTime = 20,
        Type_Date = 21,
        Type_Time = 22,
        Type_Timestamp = 23,
        Binary = 24,
        VarBinary = 25,
        LongVarBinary = 26,
        Guid = 27,
        Interval = 28,
        Interval_Year = 29,
        Interval_Month = 30,
        Interval_Day = 31,
        Interval_Hour = 32,
        Interval_Minute = 33,
        Interval_Second = 34,
        Interval_Year_To_Month = 35,
        Interval_Day_To_Hour = 36,
        Interval_Day_To_Minute = 37,
        Interval_Day_To_Second = 38,
        Interval_Hour_To_Minute = 39,
        Interval_Hour_To_Second = 40,
        Interval_Minute_To_Second = 41,
        DateTimeOffset = 42,
        /// <summary>
        /// Max equals the last type; valid values run from 0 to 42.
        /// </summary>
        Max = 42
    }
}
