using AlroLor.Module;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Xml.Linq;

namespace AlroLor.Module
{
public static class Extensions
{
    /// <summary>
    /// Returns default(T) both for null and for a failed cast, so a 0 or null result cannot tell
    /// "missing" apart from "wrong type". Only reference and unboxing conversions apply; an int
    /// does not become a long.
    /// </summary>
    public static T As<T>(this object source)
    {
        if (source == null) return default(T);
        try
        {
            return (T)source;
        }
        catch
        {
            return default(T);
        }
    }

    public static string Fill(this string source, params object[] args)
    {
        return String.Format(source, args);
    }
    public static string Join(this IEnumerable<string> source, string separator)
    {
        return String.Join(separator, source.ToArray());
    }

    public static bool HasValue(this string source)
    {
        // A whitespace-only string counts as having a value here; NullIfEmpty treats it as empty.
        return (source != String.Empty && source != null);
    }

    /// <summary>
    /// Boxes the value so that DBNull is also replaced. For a non-nullable value type, source is
    /// never null, so it is returned unchanged.
    /// </summary>
    public static T IfNull<T>(this T source, T value)
    {
        return (T)IfNull((object)source, (object)value);
    }
    public static object IfNull(this object source, object valueIfNull = null)
    {
        if (source == null)
            return valueIfNull;

        if (source == DBNull.Value)
            return valueIfNull;

        return source;
    }
    /// <summary>
    /// Builds SQL literal text. Booleans become 1 or 0, enums become their numeric value, and
    /// quotes inside strings and XML are doubled. Any type not listed yields an empty string.
    /// </summary>
    public static string ToSql(this object value)
    {
        if (value == null) return "NULL";

        // The bool check must come before the generic cases, so true becomes 1 rather than the
        // text True.
        if (value is bool)
            return Convert.ToInt32(value).ToString();

        if (value is System.Int32)
            return value.ToString();

        // Uses a fixed, culture-independent format down to milliseconds, e.g. '2020-01-05
        // 14:03:09.120'.
        if (value is System.DateTime)
            return "'" + (Convert.ToDateTime(value)).ToString("yyyy-MM-dd HH:mm:ss.fff") + "'";

        // Example: an enum member with underlying value 3 is written as 3, not as its name.
        if (value.GetType().IsEnum)
            return Enum.Format(value.GetType(), value, "D");

        if (value is System.String)
            return "'" + ((string)value).Replace("'", "''") + "'";

        if (value is Double)
            return ((double)value).ToString(System.Globalization.CultureInfo.InvariantCulture);

        if (value is XElement)
			return "CONVERT(xml, '" + value.ToString().Replace("'", "''") + "')";

		return "";
    }

	public static string NullIfEmpty(this string value)
	{
		if (string.IsNullOrWhiteSpace(value)) return null;
		return value;
	}

    public static string EmptyIfNull(this string value)
    {
        if (value is null)
            return string.Empty;

        if (value is System.DBNull)
            return string.Empty;

        return value;
    }

    /// <summary>
    /// Truncates a string value at a specified length.
    /// If the string is shorter than the specified lenth the original string is returned.
    /// </summary>
    /// <param name="source"></param>
    /// <param name="length"></param>
    /// <returns></returns>
    public static string Truncate(this string source, int length)
    {
        // A null source gives an empty string. Strings at or under the length are returned as they
        // are.
        if (source == null) return "";
        if (source.Length <= length) return source;
        return source.Substring(0, length);
    }

    /// <summary>
    /// Removes all invalid filename characters from source. 
    /// </summary>
    /// <param name="source"></param>
    /// <returns></returns>
    public static string ToValidFileName(this string source)
    {
        // Rebuilt one character at a time. The result is also trimmed, so it can be empty if every
        // character was invalid.
        char[] invalidChars = Path.GetInvalidFileNameChars();
        string validFilename = string.Empty;
        foreach (char c in source)
        {
            if (!invalidChars.Contains(c))
            {
                validFilename = validFilename + c.ToString();
            }
        }
        // Also remove some other characters that may cause issues
        return Regex.Replace(validFilename, OMXUtility.InvalidOTFileChars, string.Empty).Trim();
    }


    /// <summary>
    /// Returns the value of an object after safely unboxing any SQL-specific types
    /// </summary>
    /// <param name="value"></param>
    /// <returns></returns>
    public static object Unbox(this object value)
    {
        // Widens short to int and float or decimal to double, so callers only need to handle the
        // wider types.
        if (value == null) return value;
        if (value.GetType() == typeof(short)) return (int)(short)value;
        if (value.GetType() == typeof(float)) return (double)(float)value;
        if (value.GetType() == typeof(decimal)) return (double)(decimal)value;
        return value;
    }

    /// <summary>
    /// Removes all punctuation and trims a string value. All characters will be lower case.
    /// </summary>
    /// <param name="source"></param>
    /// <param name="LeaveTitleCase"></param>
    /// <returns></returns>
    public static string Relax(this string source, bool LeaveTitleCase = false)
    {
        if (source == null) return "";
        // Removes periods, commas, straight single quotes and left curly single quotes. Other
        // punctuation stays.
        if (LeaveTitleCase)
            return Regex.Replace(source, @"[.,'‘]", "").Trim();
        else
            return Regex.Replace(source, @"[.,'‘]", "").ToLower().Trim();
    }

    /// <summary>
    /// Removes the seconds portion for comparability
    /// </summary>
    /// <param name="source"></param>
    /// <returns></returns>
    public static DateTime Relax(this DateTime source)
    {
        // Drops seconds and milliseconds and always marks the result as Local, whatever Kind the
        // source had.
        return new DateTime(source.Year, source.Month, source.Day, source.Hour, source.Minute, 0, DateTimeKind.Local);
    }

    /// <summary>
    /// Removes double spaces for output readability 
    /// </summary>
    /// <param name="source"></param>
    /// <returns></returns>
    public static string ToLine(this string source)
    {
        return Regex.Replace(source, @"\s+", " ").Trim();
    }

    /// <summary>
    /// Applies the time specified to the source date
    /// </summary>
    /// <param name="date"></param>
    /// <param name="time"></param>
    /// <returns></returns>
    public static DateTime Time(this DateTime date, DateTime time)
    {
        // Seconds are kept but milliseconds are dropped, and the result has Kind Unspecified.
        return new DateTime(date.Year, date.Month, date.Day, time.Hour, time.Minute, time.Second);
    }

    /// <summary>
    /// Adds the timespan value to the date portion of the source date
    /// </summary>
    /// <param name="date"></param>
    /// <param name="time"></param>
    /// <returns></returns>
    public static DateTime Time(this DateTime date, TimeSpan time)
    {
        return date.Date.Add(time);
    }

    /// <summary>
    /// Returns the week relative to the month that the specified date exists in.
    /// </summary>
    /// <param name="date"></param>
    /// <returns></returns>
    public static int GetWeekOfMonth(this DateTime date)
    {
        // Weeks run Sunday to Saturday, and the partial first week counts as week 1. Example: when
        // the 1st is a Wednesday, the Sunday before it falls 3 days into the prior month, so the
        // 5th gives ceil((5 + 3) / 7) = 2.
        var firstOfMonth = new DateTime(date.Year, date.Month, 1);
        var lastSunday = firstOfMonth.AddDays(-(int)firstOfMonth.DayOfWeek);
        var daysInLastSunday = (lastSunday.Month != date.Month) ? DateTime.DaysInMonth(lastSunday.Year, lastSunday.Month) - lastSunday.Day + 1 : 0;
        return (int)Math.Ceiling((double)(date.Day + daysInLastSunday) / 7d);
    }

    /// <summary>
    /// Allows passing and returning of an enumerator in various states of execution
    /// </summary>
    /// <typeparam name="T"></typeparam>
    /// <param name="source"></param>
    /// <param name="predicate"></param>
    /// <returns></returns>
    public static IEnumerable<T> Each<T>(this IEnumerable<T> source, Action<T> predicate)
    {
        // Runs right away, not deferred. The same source is returned, so a lazy sequence is
        // enumerated again by whatever comes next.
        foreach (T item in source) predicate(item);
        return source;
    }

    /// <summary>
    /// Deletes allf iles and directories in a folder
    /// </summary>
    /// <param name="source"></param>
    public static void Empty(this DirectoryInfo source)
    {
        // Files go first, then each subfolder is deleted recursively. The folder itself is kept.
        source.GetFiles().Each(x => x.Delete());
        source.GetDirectories().Each(x => x.Delete(true));
    }

    /// <summary>Runs the SQL text and gives its first value.</summary>
    public static object RunScalar(this string sql)
    {
        return LinqLayer.Utility.RunScalar(sql);
    }
}
}
