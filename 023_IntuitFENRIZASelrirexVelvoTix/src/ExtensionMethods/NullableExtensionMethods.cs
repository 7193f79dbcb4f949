/*
 * Converts between nullable values and strings: a missing value becomes an empty string or null on
 * the way out, blank text becomes null on the way in, and other text goes through Convert.
 */
using System;
using System.Globalization;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.ExtensionMethods
{
    public static class NullableExtensionMethods
    {
        /// <summary>
        /// Differs from ToStringOrNull only in giving an empty string instead of null for a missing
        /// value.
        /// </summary>
        public static string ToStringOrEmpty<T>(this T? t) where T : struct
        {
            if (!t.HasValue)
                return string.Empty;

            return t.Value.ToString();
        }

        /// <summary>
        /// Formats with the current culture; the default yyyyMMdd pattern gives eight digits.
        /// </summary>
        public static string ToDateString(this DateTime? t, string format = "yyyyMMdd")
        {
            if (!t.HasValue)
                return string.Empty;

            return t.Value.ToString(format);
        }

        public static string ToShortDateString(this DateTime? t)
        {
            if (!t.HasValue)
                return string.Empty;

            return t.Value.ToShortDateString();
        }

        public static string ToBooleanString(this bool? t)
        {
            if (!t.HasValue)
                return string.Empty;

            return t.Value ? "1" : "0";
        }

        public static string ToStringOrNull<T>(this T? t) where T : struct
        {
            if (!t.HasValue)
                return null;

            return t.Value.ToString();
        }

        /// <summary>
        /// "1" is compared after trimming but "true" is not, so " 1 " gives true and " true " gives
        /// false; any other non-blank text gives false.
        /// </summary>
        public static bool? ToNullableBoolean(this string str)
        {
            if (string.IsNullOrWhiteSpace(str))
                return null;

            return (str.Trim() == "1" || str.Equals("true", StringComparison.OrdinalIgnoreCase)) ? true : false;  
        }

        /// <summary>
        /// Non-numeric or out-of-range text throws FormatException or OverflowException instead of
        /// giving null.
        /// </summary>
        public static long? ToNullableInt64(this string str)
        {
            if (string.IsNullOrWhiteSpace(str))
                return null;

            return Convert.ToInt64(str);
        }

        public static int? ToNullableInt32(this string str)
        {
            if (string.IsNullOrWhiteSpace(str))
                return null;

            return Convert.ToInt32(str);
        }

        public static double? ToNullableDouble(this string str)
        {
            if (string.IsNullOrWhiteSpace(str))
                return null;

            return Convert.ToDouble(str);
        }

        public static DateTime? ToNullableDateTime(this string str, string format = "yyyyMMdd")
        {
            // 0 is not part of date format
            // Sometimes we get dates value as 0, it indicates no date
            // We should treat it like null

            if (string.IsNullOrWhiteSpace(str) || str == "0")
                return null;

            // General culture-based parsing is tried first; the exact format is used only when
            // that throws, and a failure there propagates to the caller.
            try
            {
                return Convert.ToDateTime(str); 
            }
            catch
            {
                return DateTime.ParseExact(str, format, CultureInfo.InvariantCulture);
            }
        }
    }
}
