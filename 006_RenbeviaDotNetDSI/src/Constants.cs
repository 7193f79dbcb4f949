namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// Constants that are commonly used across classes
    /// </summary>
    public static class Constants
    {
        /// <summary>
        /// Used as the indicator buffer to indicate that the entire buffer should be retrieved
        /// </summary>
        public const long RETRIEVE_ALL_DATA = -1;

        /// <summary>
        /// Used to indicate that the row count is unknown
        /// </summary>
        public const long ROW_COUNT_UNKNOWN = -1;

        /// <summary>
        /// Used to indicate that there is no row number to report
        /// </summary>
        public const long NO_ROW_NUMBER = -1;

        /// <summary>
        /// Used to indicate that the row number is unknown
        /// </summary>
        public const long ROW_NUMBER_UNKNOWN = -2;

        /// <summary>
        /// Used to indicate that there is no column number to report
        /// </summary>
        public const long NO_COLUMN_NUMBER = -1;

        /// <summary>
        /// Used to indicate that the column number is unknown
        /// </summary>
        public const long COLUMN_NUMBER_UNKNOWN = -2;

        /// <summary>
        /// Used as the tag to separate database connection strings from custom properties in a DSN
        /// </summary>
        public const string CONN_SETTING_INDICATOR = "?";

        /// <summary>
        /// Standard SQL type
        /// </summary>
        public const ushort UDT_STANDARD_SQL_TYPE = 0;

        /// <summary>
        /// Used to represent the English language
        /// </summary>
        public const string LANGUAGE_EN = "en";

        /// <summary>
        /// Key used by a delegate to fetch the connection locale.
        /// </summary>
        public const string CONNECTION_LOCALE_KEY = "LOCALE";
    }
}
