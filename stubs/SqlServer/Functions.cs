// Stand-in for Microsoft SQL Server (not part of the product): the T-SQL functions SQLite lacks,
// registered with Mono.Data.Sqlite, and the date and conversion rules they share with the engine.
// Dates are kept as text 'yyyy-MM-dd HH:mm:ss.fff', which sorts and compares as a datetime.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Mono.Data.Sqlite;

namespace SqlServer
{
    public static class Functions
    {
        private static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        public static string DateText(DateTime d) => d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv);

        // SQL Server's datetime keeps 1/300 s: GETDATE() so equals the same value sent back as a datetime parameter.
        private static DateTime Now300(DateTime d) => d.Date.AddTicks((long)Math.Round(Math.Round(d.TimeOfDay.Ticks * 300m / TimeSpan.TicksPerSecond) * TimeSpan.TicksPerSecond / 300m));

        private static readonly string[] DateFormats =
        {
            "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss.FFFFFFF",
            "yyyy-MM-ddTHH:mm:ss", "yyyyMMdd", "yyyyMMdd HH:mm:ss", "MM/dd/yyyy", "M/d/yyyy", "M/d/yyyy h:mm:ss tt", "M/d/yyyy H:mm:ss",
            "M/d/yyyy h:mm tt", "MM-dd-yyyy", "M-d-yyyy", "MM-dd-yyyy HH:mm:ss", "MMM d yyyy h:mmtt", "MMM  d yyyy h:mmtt", "HH:mm:ss.FFFFFFF", "HH:mm:ss", "HH:mm"
        };

        /// <summary>Reads a date the way SQL Server converts a string (or a number of days since 1900) to datetime.</summary>
        public static DateTime ToDate(object v)
        {
            switch (v)
            {
                case DateTime d: return d;
                case DateTimeOffset o: return o.DateTime;
                case long l: return SqlType.Base1900.AddDays(l);
                case double f: return SqlType.Base1900.AddDays(f);
            }
            string s = Convert.ToString(v, Inv).Trim();
            if (s == "") return SqlType.Base1900;
            if (DateTime.TryParseExact(s, DateFormats, Inv, DateTimeStyles.AllowWhiteSpaces | DateTimeStyles.NoCurrentDateDefault, out DateTime r)
                || DateTime.TryParse(s, Inv, DateTimeStyles.AllowWhiteSpaces, out r))
                return r.Year == 1 && s.Contains(":") && !s.Contains("-") && !s.Contains("/") ? SqlType.Base1900 + r.TimeOfDay : r;
            throw new SqlError(241, "Conversion failed when converting date and/or time from character string.");
        }

        private static bool IsNull(object v) => v == null || v is DBNull;

        private static string Part(object p)
        {
            switch (Convert.ToString(p, Inv).ToLowerInvariant())
            {
                case "yy": case "yyyy": case "year": return "year";
                case "qq": case "q": case "quarter": return "quarter";
                case "mm": case "m": case "month": return "month";
                case "dy": case "y": case "dayofyear": return "dayofyear";
                case "dd": case "d": case "day": return "day";
                case "wk": case "ww": case "week": return "week";
                case "dw": case "w": case "weekday": return "weekday";
                case "hh": case "hour": return "hour";
                case "mi": case "n": case "minute": return "minute";
                case "ss": case "s": case "second": return "second";
                case "ms": case "millisecond": return "millisecond";
                default: throw new SqlError(155, "'" + p + "' is not a recognized datepart option.");
            }
        }

        public static object DateAdd(object part, object n, object d)
        {
            if (IsNull(n) || IsNull(d)) return null;
            var x = ToDate(d);
            double k = Convert.ToDouble(n, Inv);
            int i = (int)Math.Truncate(k);
            switch (Part(part))
            {
                case "year": x = x.AddYears(i); break;
                case "quarter": x = x.AddMonths(3 * i); break;
                case "month": x = x.AddMonths(i); break;
                case "week": x = x.AddDays(7 * i); break;
                case "hour": x = x.AddHours(i); break;
                case "minute": x = x.AddMinutes(i); break;
                case "second": x = x.AddSeconds(i); break;
                case "millisecond": x = x.AddMilliseconds(i); break;
                default: x = x.AddDays(i); break;
            }
            return DateText(x);
        }

        public static object DateDiff(object part, object a, object b)
        {
            if (IsNull(a) || IsNull(b)) return null;
            DateTime x = ToDate(a), y = ToDate(b);
            switch (Part(part))
            {
                case "year": return (long)(y.Year - x.Year);
                case "quarter": return (long)((y.Year - x.Year) * 4 + (y.Month - 1) / 3 - (x.Month - 1) / 3);
                case "month": return (long)((y.Year - x.Year) * 12 + y.Month - x.Month);
                case "week": return (long)((y.Date.AddDays(-(int)y.DayOfWeek) - x.Date.AddDays(-(int)x.DayOfWeek)).TotalDays / 7);
                case "hour": return (long)(Trunc(y, TimeSpan.TicksPerHour) - Trunc(x, TimeSpan.TicksPerHour)) / TimeSpan.TicksPerHour;
                case "minute": return (long)(Trunc(y, TimeSpan.TicksPerMinute) - Trunc(x, TimeSpan.TicksPerMinute)) / TimeSpan.TicksPerMinute;
                case "second": return (long)(Trunc(y, TimeSpan.TicksPerSecond) - Trunc(x, TimeSpan.TicksPerSecond)) / TimeSpan.TicksPerSecond;
                case "millisecond": return (long)(y - x).TotalMilliseconds;
                default: return (long)(y.Date - x.Date).TotalDays;
            }
        }

        private static long Trunc(DateTime d, long unit) => d.Ticks / unit * unit;

        public static object DatePart(object part, object d)
        {
            if (IsNull(d)) return null;
            var x = ToDate(d);
            switch (Part(part))
            {
                case "year": return (long)x.Year;
                case "quarter": return (long)((x.Month - 1) / 3 + 1);
                case "month": return (long)x.Month;
                case "dayofyear": return (long)x.DayOfYear;
                case "week": return (long)Inv.Calendar.GetWeekOfYear(x, CalendarWeekRule.FirstDay, DayOfWeek.Sunday);
                case "weekday": return (long)x.DayOfWeek + 1;
                case "hour": return (long)x.Hour;
                case "minute": return (long)x.Minute;
                case "second": return (long)x.Second;
                case "millisecond": return (long)x.Millisecond;
                default: return (long)x.Day;
            }
        }

        /// <summary>CONVERT(type, value[, style]) / CAST(value AS type): the stored form of the converted value.</summary>
        public static object ConvertTo(string typeText, object v, object style)
        {
            if (IsNull(v)) return null;
            var t = SqlType.Parse(typeText) ?? throw new SqlError(243, "Type " + typeText + " is not a defined system type.");
            if (t.IsString)
            {
                string s;
                if (!IsNull(style) && !(v is long) && !(v is double))
                    s = FormatDate(ToDate(v), Convert.ToInt32(style, Inv));
                else if (v is double f) s = f == Math.Floor(f) && Math.Abs(f) < 1e15 ? f.ToString("0.0###############", Inv).TrimEnd('0').TrimEnd('.') : f.ToString("R", Inv);
                else s = (string)t.Convert(v);
                if (typeText.IndexOf('(') < 0 && s.Length > 30) s = s.Substring(0, 30);
                return t.Size > 0 && s.Length > t.Size ? s.Substring(0, t.Size) : s;
            }
            if (t.Name == "bit" && v is string bs && !bs.Equals("true", StringComparison.OrdinalIgnoreCase) && !bs.Equals("false", StringComparison.OrdinalIgnoreCase)
                && !double.TryParse(bs, NumberStyles.Float, Inv, out _))
                throw new SqlError(245, "Conversion failed when converting the varchar value '" + bs + "' to data type bit.");
            if (t.IsDate && v is string ds && !IsNull(style)) v = ToDate(ds);
            return SqlType.ToStore(t.Convert(v));
        }

        private static string FormatDate(DateTime d, int style)
        {
            switch (style)
            {
                case 1: return d.ToString("MM/dd/yy", Inv);
                case 101: return d.ToString("MM/dd/yyyy", Inv);
                case 3: return d.ToString("dd/MM/yy", Inv);
                case 103: return d.ToString("dd/MM/yyyy", Inv);
                case 104: return d.ToString("dd.MM.yyyy", Inv);
                case 10: return d.ToString("MM-dd-yy", Inv);
                case 110: return d.ToString("MM-dd-yyyy", Inv);
                case 108: case 8: return d.ToString("HH:mm:ss", Inv);
                case 112: return d.ToString("yyyyMMdd", Inv);
                case 120: case 20: return d.ToString("yyyy-MM-dd HH:mm:ss", Inv);
                case 121: case 21: return d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv);
                case 126: case 127: return d.ToString("yyyy-MM-ddTHH:mm:ss.fff", Inv);
                default: return d.ToString("MMM ", Inv) + d.Day.ToString(Inv).PadLeft(2) + d.ToString(" yyyy h:mmtt", Inv);
            }
        }

        private static readonly Dictionary<string, int> TypeIds = new Dictionary<string, int>
        {
            { "image", 34 }, { "text", 35 }, { "uniqueidentifier", 36 }, { "date", 40 }, { "time", 41 }, { "datetime2", 42 },
            { "datetimeoffset", 43 }, { "tinyint", 48 }, { "smallint", 52 }, { "int", 56 }, { "smalldatetime", 58 }, { "real", 59 },
            { "money", 60 }, { "datetime", 61 }, { "float", 62 }, { "sql_variant", 98 }, { "ntext", 99 }, { "bit", 104 },
            { "decimal", 106 }, { "numeric", 108 }, { "smallmoney", 122 }, { "bigint", 127 }, { "varbinary", 165 }, { "varchar", 167 },
            { "binary", 173 }, { "char", 175 }, { "timestamp", 189 }, { "nvarchar", 231 }, { "nchar", 239 }, { "xml", 241 }
        };

        /// <summary>Rows of sys.types: name, system_type_id, user_type_id, max_length, precision, scale.</summary>
        public static IEnumerable<object[]> SystemTypes()
        {
            foreach (var p in TypeIds)
            {
                var t = SqlType.Parse(p.Key) ?? new SqlType(p.Key);
                yield return new object[] { p.Key, p.Value, p.Value, (long)(t.IsString || t.IsBinary ? (t.Name.EndsWith("text") || t.Name == "image" ? 16 : 8000) : t.MaxLength), (long)t.Precision, (long)t.Scale };
            }
            yield return new object[] { "sysname", 231, 256, 256L, 0L, 0L };
        }

        /// <summary>Facts of a declared column type for the catalog views.</summary>
        public static object TypeInfo(object decl, object what)
        {
            var t = SqlType.Parse(decl as string);
            if (t == null) return null;
            switch ((string)what)
            {
                case "name": return t.Name;
                case "id": return (long)TypeIds[t.Name];
                case "max_length": return (long)t.MaxLength;
                case "precision": return (long)(t.Name == "decimal" ? t.Precision : t.IsInteger || t.Name.Contains("money") ? new[] { 3, 5, 10, 19 }[t.IsInteger ? Array.IndexOf(new[] { "tinyint", "smallint", "int", "bigint" }, t.Name) : t.Name == "money" ? 3 : 2] : t.Name == "float" ? 53 : t.Name == "real" ? 24 : t.IsDate ? 23 : 0);
                case "scale": return (long)(t.Name == "decimal" ? t.Scale : t.Name.Contains("money") ? 4 : t.IsDate && t.Name != "date" ? 3 : 0);
                case "chars": return t.IsString ? (object)(long)(t.Size == -1 || t.IsMax ? -1 : t.Size) : null;
                case "octets": return t.IsString || t.IsBinary ? (object)(long)(t.Size == -1 || t.IsMax ? -1 : t.IsUnicode ? t.Size * 2 : t.Size) : null;
                case "collation": return t.IsString ? "SQL_Latin1_General_CP1_CI_AS" : null;
            }
            return null;
        }

        public static object Call(string name, object[] a)
        {
            for (int i = 0; i < a.Length; i++) if (a[i] is DBNull) a[i] = null;
            switch (name)
            {
                case "getdate": return DateText(Now300(DateTime.Now));
                case "getutcdate": return DateText(Now300(DateTime.UtcNow));
                case "newid": return Guid.NewGuid().ToString().ToUpperInvariant();
                case "len": return a[0] == null ? null : (object)(long)Convert.ToString(a[0], Inv).TrimEnd(' ').Length;
                case "charindex":
                {
                    if (a[0] == null || a[1] == null) return null;
                    int start = a.Length > 2 && a[2] != null ? Math.Max(1, Convert.ToInt32(a[2], Inv)) : 1;
                    string s = Convert.ToString(a[1], Inv);
                    return start > s.Length ? 0L : (long)(s.IndexOf(Convert.ToString(a[0], Inv), start - 1, StringComparison.OrdinalIgnoreCase) + 1);
                }
                case "tsql_left": case "tsql_right":
                {
                    if (a[0] == null || a[1] == null) return null;
                    string s = Convert.ToString(a[0], Inv);
                    int n = Math.Min(s.Length, Math.Max(0, Convert.ToInt32(a[1], Inv)));
                    return name == "tsql_left" ? s.Substring(0, n) : s.Substring(s.Length - n);
                }
                case "replicate": return a[0] == null || a[1] == null ? null : string.Concat(Enumerable.Repeat(Convert.ToString(a[0], Inv), Math.Max(0, Convert.ToInt32(a[1], Inv))));
                case "space": return a[0] == null ? null : new string(' ', Math.Max(0, Convert.ToInt32(a[0], Inv)));
                case "stuff":
                {
                    if (a[0] == null) return null;
                    string s = Convert.ToString(a[0], Inv);
                    int st = Convert.ToInt32(a[1], Inv) - 1, n = Convert.ToInt32(a[2], Inv);
                    if (st < 0 || st >= s.Length) return null;
                    return s.Remove(st, Math.Min(n, s.Length - st)).Insert(st, Convert.ToString(a[3], Inv) ?? "");
                }
                case "datalength": return a[0] == null ? null : (object)(long)(a[0] is byte[] b ? b.Length : a[0] is string t ? t.Length * 2 : 8);
                case "isnumeric": return a[0] is long || a[0] is double || a[0] is string s2 && double.TryParse(s2, NumberStyles.Any, Inv, out _) ? 1L : 0L;
                case "dateadd": return DateAdd(a[0], a[1], a[2]);
                case "datediff": return DateDiff(a[0], a[1], a[2]);
                case "datepart": return DatePart(a[0], a[1]);
                case "datename":
                {
                    if (a[1] == null) return null;
                    string p = Part(a[0]);
                    return p == "month" ? ToDate(a[1]).ToString("MMMM", Inv) : p == "weekday" ? ToDate(a[1]).DayOfWeek.ToString() : Convert.ToString(DatePart(a[0], a[1]), Inv);
                }
                case "year": case "month": case "day": return DatePart(name, a[0]);
                case "tsql_convert": return ConvertTo((string)a[0], a[1], a.Length > 2 ? a[2] : null);
                case "tsql_typeinfo": return TypeInfo(a[0], a[1]);
                case "tsql_xml":
                {
                    // the xml type's value(path): text of the path's first node (an XPath 1.0 path), NULL when none
                    if (a[0] == null) return null;
                    var r = System.Xml.XPath.Extensions.XPathEvaluate(System.Xml.Linq.XDocument.Parse(Convert.ToString(a[0], Inv)), Convert.ToString(a[1], Inv));
                    var first = r is System.Collections.IEnumerable e && !(r is string) ? e.Cast<object>().FirstOrDefault() : r;
                    return first is System.Xml.Linq.XElement x ? x.Value : first is System.Xml.Linq.XAttribute at ? at.Value : first is System.Xml.Linq.XText tx ? tx.Value : first == null ? null : Convert.ToString(first, Inv);
                }
                case "tsql_objname":
                {
                    if (a[0] == null) return null;
                    var parts = TSql.Lex(Convert.ToString(a[0], Inv)).Where(t => t.IsId).ToList();
                    return parts.Count == 0 ? null : parts.Last().Text;
                }
            }
            throw new SqlError(195, "'" + name + "' is not a recognized built-in function name.");
        }

        private static bool registered;

        public static void Register()
        {
            if (registered) return;
            registered = true;
            foreach (var t in typeof(Functions).GetNestedTypes(System.Reflection.BindingFlags.NonPublic).Where(t => t.IsSubclassOf(typeof(Fn))))
                SqliteFunction.RegisterFunction(t);
        }

        private abstract class Fn : SqliteFunction
        {
            public override object Invoke(object[] args)
            {
                var a = (SqliteFunctionAttribute)GetType().GetCustomAttributes(typeof(SqliteFunctionAttribute), false)[0];
                // an Exception returned is reported by SQLite as the statement's error; the number travels in the text
                try { return Call(a.Name, args) ?? DBNull.Value; }
                catch (SqlError e) { return new Exception("#" + e.Number + "#" + e.Message); }
                catch (Exception e) { return new Exception("#8114#Error converting data type: " + e.Message); }
            }
        }

        [SqliteFunction(Name = "getdate", Arguments = 0)] private class F1 : Fn { }
        [SqliteFunction(Name = "getutcdate", Arguments = 0)] private class F2 : Fn { }
        [SqliteFunction(Name = "newid", Arguments = 0)] private class F3 : Fn { }
        [SqliteFunction(Name = "len", Arguments = 1)] private class F4 : Fn { }
        [SqliteFunction(Name = "charindex", Arguments = -1)] private class F5 : Fn { }
        [SqliteFunction(Name = "tsql_left", Arguments = 2)] private class F6 : Fn { }
        [SqliteFunction(Name = "tsql_right", Arguments = 2)] private class F7 : Fn { }
        [SqliteFunction(Name = "replicate", Arguments = 2)] private class F8 : Fn { }
        [SqliteFunction(Name = "space", Arguments = 1)] private class F9 : Fn { }
        [SqliteFunction(Name = "stuff", Arguments = 4)] private class F10 : Fn { }
        [SqliteFunction(Name = "isnumeric", Arguments = 1)] private class F11 : Fn { }
        [SqliteFunction(Name = "dateadd", Arguments = 3)] private class F12 : Fn { }
        [SqliteFunction(Name = "datediff", Arguments = 3)] private class F13 : Fn { }
        [SqliteFunction(Name = "datepart", Arguments = 2)] private class F14 : Fn { }
        [SqliteFunction(Name = "datename", Arguments = 2)] private class F15 : Fn { }
        [SqliteFunction(Name = "year", Arguments = 1)] private class F16 : Fn { }
        [SqliteFunction(Name = "month", Arguments = 1)] private class F17 : Fn { }
        [SqliteFunction(Name = "day", Arguments = 1)] private class F18 : Fn { }
        [SqliteFunction(Name = "tsql_convert", Arguments = -1)] private class F19 : Fn { }
        [SqliteFunction(Name = "tsql_typeinfo", Arguments = 2)] private class F20 : Fn { }
        [SqliteFunction(Name = "tsql_objname", Arguments = 1)] private class F21 : Fn { }
        [SqliteFunction(Name = "datalength", Arguments = 1)] private class F22 : Fn { }
        [SqliteFunction(Name = "tsql_xml", Arguments = 2)] private class F23 : Fn { }
    }
}
