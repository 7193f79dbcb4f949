// Stand-in for Microsoft SQL Server (not part of the product): the TDS 7.4 wire format that
// System.Data.SqlClient speaks. SqlType is a T-SQL column type with its TDS encoding; TdsWriter
// builds the token stream of a reply and cuts it into packets; TdsReader reads requests.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Numerics;
using System.Text;
using System.Text.RegularExpressions;

namespace SqlServer
{
    /// <summary>A T-SQL type such as nvarchar(50) or decimal(18,2); Size -1 means max.</summary>
    public sealed class SqlType
    {
        public string Name;
        public int Size;
        public byte Precision, Scale;

        public SqlType(string name, int size = 0, byte precision = 0, byte scale = 0)
        {
            Name = name; Size = size; Precision = precision; Scale = scale;
        }

        public static readonly SqlType Int = new SqlType("int"), BigInt = new SqlType("bigint"), Bit = new SqlType("bit"),
            Float = new SqlType("float"), NVarChar = new SqlType("nvarchar", 4000), VarBinary = new SqlType("varbinary", 8000),
            DateTime = new SqlType("datetime"), Guid = new SqlType("uniqueidentifier"), Identity = new SqlType("decimal", 0, 38, 0);

        /// <summary>Parses a declared type ("NVARCHAR(50)", "decimal (18, 2)", "varchar(max)"); null when unknown.</summary>
        public static SqlType Parse(string decl)
        {
            if (string.IsNullOrWhiteSpace(decl)) return null;
            var m = Regex.Match(decl.Trim().ToLowerInvariant(), @"^\[?([a-z_0-9 ]+?)\]?\s*(?:\(\s*(max|-?\s*\d+)\s*(?:,\s*(\d+)\s*)?\))?$");
            if (!m.Success) return null;
            string n = m.Groups[1].Value.Trim();
            int a = m.Groups[2].Value == "" ? 0 : m.Groups[2].Value == "max" ? -1 : int.Parse(m.Groups[2].Value.Replace(" ", ""));
            int b = m.Groups[3].Value == "" ? 0 : int.Parse(m.Groups[3].Value);
            switch (n)
            {
                case "integer": return new SqlType("int");
                case "int": case "bigint": case "smallint": case "tinyint": case "bit": case "money": case "smallmoney":
                case "datetime": case "smalldatetime": case "date": case "uniqueidentifier": case "real":
                case "text": case "ntext": case "image": case "sql_variant": case "xml": case "sysname":
                    return n == "sysname" ? new SqlType("nvarchar", 128) : new SqlType(n);
                case "float": return new SqlType(a > 0 && a <= 24 ? "real" : "float");
                case "double precision": return new SqlType("float");
                case "decimal": case "numeric": case "dec":
                    return new SqlType("decimal", 0, (byte)(a == 0 ? 18 : Math.Min(a, 38)), (byte)b);
                case "datetime2": case "time": case "datetimeoffset": return new SqlType(n, 0, 0, (byte)(m.Groups[2].Value == "" ? 7 : a));
                case "timestamp": case "rowversion": return new SqlType("timestamp", 8);
                case "char": case "nchar": case "binary": return new SqlType(n, a == 0 ? 1 : a);
                case "varchar": case "nvarchar": case "varbinary": return new SqlType(n, a == 0 ? (n == "nvarchar" ? 4000 : 8000) : a);
                case "character varying": return new SqlType("varchar", a);
                case "national character varying": case "national char varying": return new SqlType("nvarchar", a);
                default: return null;
            }
        }

        public bool IsUnicode => Name == "nvarchar" || Name == "nchar" || Name == "ntext" || Name == "xml" || Name == "sql_variant";
        public bool IsString => IsUnicode || Name == "varchar" || Name == "char" || Name == "text";
        public bool IsBinary => Name == "varbinary" || Name == "binary" || Name == "image" || Name == "timestamp";
        public bool IsDate => Name.StartsWith("date") || Name == "smalldatetime" || Name == "time";
        public bool IsInteger => Name == "int" || Name == "bigint" || Name == "smallint" || Name == "tinyint";
        public bool IsMax => Size == -1 || Name == "text" || Name == "ntext" || Name == "image" || Name == "xml" || Name == "sql_variant";

        /// <summary>T-SQL data type precedence (higher wins in an expression).</summary>
        public int Precedence
        {
            get
            {
                int i = Array.IndexOf(new[] { "datetimeoffset", "datetime2", "datetime", "smalldatetime", "date", "time", "float", "real",
                    "decimal", "money", "smallmoney", "bigint", "int", "smallint", "tinyint", "bit", "ntext", "text", "image", "timestamp",
                    "uniqueidentifier", "nvarchar", "nchar", "varchar", "char", "varbinary", "binary" }, Name);
                return i < 0 ? 0 : 100 - i;
            }
        }

        /// <summary>sys.columns.max_length of the type.</summary>
        public int MaxLength
        {
            get
            {
                switch (Name)
                {
                    case "tinyint": case "bit": return 1;
                    case "smallint": return 2;
                    case "int": case "real": case "smallmoney": case "smalldatetime": return 4;
                    case "bigint": case "float": case "money": case "datetime": case "datetime2": case "timestamp": return 8;
                    case "date": return 3;
                    case "time": return 5;
                    case "datetimeoffset": return 10;
                    case "uniqueidentifier": case "text": case "ntext": case "image": return 16;
                    case "decimal": return Precision <= 9 ? 5 : Precision <= 19 ? 9 : Precision <= 28 ? 13 : 17;
                    case "xml": case "sql_variant": return -1;
                    default: return Size == -1 ? -1 : IsUnicode ? Size * 2 : Size;
                }
            }
        }

        public override string ToString()
        {
            if (Name == "decimal") return "decimal(" + Precision + "," + Scale + ")";
            if (Name == "datetime2" || Name == "time" || Name == "datetimeoffset") return Name + "(" + Scale + ")";
            if (Name == "char" || Name == "nchar" || Name == "binary" || Name == "varchar" || Name == "nvarchar" || Name == "varbinary")
                return Name + "(" + (Size == -1 ? "max" : Size.ToString()) + ")";
            return Name;
        }

        /// <summary>The type SQLite keeps as the column's declared type (max written as -1; timestamp as ROWVERSION,
        /// since Mono.Data.Sqlite reads a TIMESTAMP column as a date).</summary>
        public string Declared => Name == "timestamp" ? "ROWVERSION" : ToString().Replace("(max)", "(-1)").ToUpperInvariant();

        // ---- values ----

        internal static readonly DateTime Base1900 = new DateTime(1900, 1, 1);
        internal static Encoding Ansi = GetAnsi();

        private static Encoding GetAnsi()
        {
            try { return Encoding.GetEncoding(1252); } catch { return Encoding.GetEncoding(28591); }
        }

        /// <summary>Turns a stored or computed value into the .NET value of this type (null for NULL).</summary>
        public object Convert(object v)
        {
            if (v == null || v is DBNull) return null;
            var ci = CultureInfo.InvariantCulture;
            switch (Name)
            {
                case "int": return System.Convert.ToInt32(Number(v), ci);
                case "bigint": return System.Convert.ToInt64(Number(v), ci);
                case "smallint": return System.Convert.ToInt16(Number(v), ci);
                case "tinyint": return System.Convert.ToByte(Number(v), ci);
                case "bit": return v is string s0 ? (s0.Equals("true", StringComparison.OrdinalIgnoreCase) || (s0 != "false" && s0 != "0" && s0 != "")) : System.Convert.ToDouble(v, ci) != 0;
                case "decimal": case "money": case "smallmoney": return Math.Round(System.Convert.ToDecimal(Number(v), ci), Name == "decimal" ? Scale : 4, MidpointRounding.AwayFromZero);
                case "float": return System.Convert.ToDouble(v, ci);
                case "real": return System.Convert.ToSingle(v, ci);
                case "uniqueidentifier": return v is Guid ? v : v is byte[] b ? new Guid(b) : new Guid(v.ToString());
                case "time": return v is TimeSpan ? v : Functions.ToDate(v).TimeOfDay;
                default:
                    if (IsDate) { var d = Functions.ToDate(v); return Name == "date" ? d.Date : d; }
                    if (IsBinary) return v is byte[] ? v : v is string s1 ? Encoding.UTF8.GetBytes(s1) : v is Guid g ? g.ToByteArray() : BitConverter.GetBytes(System.Convert.ToInt64(v, ci));
                    if (v is DateTime dt) return dt.ToString("yyyy-MM-dd HH:mm:ss.fff", ci);
                    if (v is bool bo) return bo ? "1" : "0";
                    if (v is double dd) return dd.ToString("R", ci);
                    if (v is byte[] bb) return Encoding.UTF8.GetString(bb);
                    return System.Convert.ToString(v, ci);
            }
        }

        private static object Number(object v)
        {
            if (v is string s)
            {
                if (s.Trim() == "") return 0d; // as SQL Server converts '' to 0
                if (double.TryParse(s.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out double d))
                    return s.Contains(".") || s.Contains("e") || s.Contains("E") ? (object)(decimal)d : Math.Truncate(d);
                throw new SqlError(245, "Conversion failed when converting the varchar value '" + s + "' to a number.");
            }
            if (v is double f) return Math.Truncate(f) == f || Math.Abs(f) > 7.9e28 ? f : (object)(decimal)f;
            if (v is DateTime dt) return (dt - Base1900).TotalDays;
            if (v is bool b) return b ? 1 : 0;
            return v;
        }

        /// <summary>The value SQLite stores for a .NET value of this type.</summary>
        public static object ToStore(object v)
        {
            switch (v)
            {
                case null: return DBNull.Value;
                case DBNull _: return v;
                case DateTime d: return Functions.DateText(d);
                case DateTimeOffset o: return Functions.DateText(o.DateTime);
                case TimeSpan t: return Functions.DateText(Base1900 + t);
                case Guid g: return g.ToString().ToUpperInvariant();
                case bool b: return b ? 1L : 0L;
                case decimal m: return (double)m;
                case float f: return (double)f;
                case byte[] _: case string _: case double _: case long _: return v;
                default: return System.Convert.ToInt64(v, CultureInfo.InvariantCulture);
            }
        }

        // ---- TDS encoding ----

        internal static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };

        private bool Plp => IsMax || (IsUnicode ? Size > 4000 : Size > 8000);

        internal void WriteInfo(TdsWriter w)
        {
            switch (Name)
            {
                case "tinyint": w.Byte(0x26); w.Byte(1); break;
                case "smallint": w.Byte(0x26); w.Byte(2); break;
                case "int": w.Byte(0x26); w.Byte(4); break;
                case "bigint": w.Byte(0x26); w.Byte(8); break;
                case "bit": w.Byte(0x68); w.Byte(1); break;
                case "decimal": w.Byte(0x6A); w.Byte(17); w.Byte(Precision); w.Byte(Scale); break;
                case "money": w.Byte(0x6E); w.Byte(8); break;
                case "smallmoney": w.Byte(0x6E); w.Byte(4); break;
                case "float": w.Byte(0x6D); w.Byte(8); break;
                case "real": w.Byte(0x6D); w.Byte(4); break;
                case "datetime": w.Byte(0x6F); w.Byte(8); break;
                case "smalldatetime": w.Byte(0x6F); w.Byte(4); break;
                case "date": w.Byte(0x28); break;
                case "time": w.Byte(0x29); w.Byte(7); break;
                case "datetime2": case "datetimeoffset": w.Byte(0x2A); w.Byte(7); break;
                case "uniqueidentifier": w.Byte(0x24); w.Byte(16); break;
                default:
                    if (IsBinary) { w.Byte(0xA5); w.UShort(Plp ? 0xFFFF : Math.Max(Size, 1)); }
                    else if (IsUnicode) { w.Byte(0xE7); w.UShort(Plp ? 0xFFFF : Math.Max(Size, 1) * 2); w.Bytes(Collation); }
                    else { w.Byte(0xA7); w.UShort(Plp ? 0xFFFF : Math.Max(Size, 1)); w.Bytes(Collation); }
                    break;
            }
        }

        internal void WriteValue(TdsWriter w, object v)
        {
            if (Name == "date" || Name == "time" || Name == "datetime2" || Name == "datetimeoffset")
            {
                if (v == null) { w.Byte(0); return; }
                var d = Name == "time" ? Base1900 + (TimeSpan)v : (DateTime)v;
                if (Name != "date") { w.Byte((byte)(Name == "time" ? 5 : 8)); w.Int40(d.TimeOfDay.Ticks); if (Name == "time") return; }
                else w.Byte(3);
                w.Int24((int)(d.Date - System.DateTime.MinValue).TotalDays);
                return;
            }
            if (!IsString && !IsBinary)
            {
                if (v == null) { w.Byte(0); return; }
                switch (Name)
                {
                    case "tinyint": w.Byte(1); w.Byte((byte)v); return;
                    case "smallint": w.Byte(2); w.UShort((ushort)(short)v); return;
                    case "int": w.Byte(4); w.Int((int)v); return;
                    case "bigint": w.Byte(8); w.Long((long)v); return;
                    case "bit": w.Byte(1); w.Byte((byte)((bool)v ? 1 : 0)); return;
                    case "float": w.Byte(8); w.Bytes(BitConverter.GetBytes((double)v)); return;
                    case "real": w.Byte(4); w.Bytes(BitConverter.GetBytes((float)v)); return;
                    case "uniqueidentifier": w.Byte(16); w.Bytes(((Guid)v).ToByteArray()); return;
                    case "money": { long m = (long)Math.Round((decimal)v * 10000); w.Byte(8); w.Int((int)(m >> 32)); w.Int((int)m); return; }
                    case "smallmoney": w.Byte(4); w.Int((int)Math.Round((decimal)v * 10000)); return;
                    case "datetime":
                    {
                        var d = (DateTime)v;
                        long ticks = (long)Math.Round(d.TimeOfDay.Ticks * 300m / TimeSpan.TicksPerSecond);
                        int days = (int)Math.Floor((d.Date - Base1900).TotalDays);
                        if (ticks >= 25920000) { ticks -= 25920000; days++; }
                        w.Byte(8); w.Int(days); w.Int((int)ticks); return;
                    }
                    case "smalldatetime":
                    {
                        var d = (DateTime)v;
                        w.Byte(4); w.UShort((ushort)(d.Date - Base1900).TotalDays); w.UShort((ushort)Math.Round(d.TimeOfDay.TotalMinutes)); return;
                    }
                    case "decimal":
                    {
                        var r = Math.Round((decimal)v, Scale);
                        int[] bits = decimal.GetBits(r);
                        var mag = new BigInteger((uint)bits[0]) | new BigInteger((uint)bits[1]) << 32 | new BigInteger((uint)bits[2]) << 64;
                        for (int sc = (bits[3] >> 16) & 0xFF; sc < Scale; sc++) mag *= 10;
                        var bytes = new byte[16];
                        var mb = mag.ToByteArray();
                        Array.Copy(mb, bytes, Math.Min(16, mb.Length));
                        w.Byte(17); w.Byte((byte)(r < 0 ? 0 : 1)); w.Bytes(bytes); return;
                    }
                }
                throw new InvalidOperationException("type " + Name);
            }
            byte[] data = v == null ? null : IsBinary ? (byte[])v : (IsUnicode ? Encoding.Unicode : Ansi).GetBytes((string)v);
            if (Plp)
            {
                if (data == null) { w.Long(-1); return; }
                w.Long(data.Length);
                if (data.Length > 0) { w.Int(data.Length); w.Bytes(data); }
                w.Int(0);
                return;
            }
            if (data == null) { w.UShort(0xFFFF); return; }
            w.UShort(data.Length); w.Bytes(data);
        }

        /// <summary>Widens a string or binary type to max when a value does not fit its USHORT length prefix.</summary>
        internal SqlType FitTo(IEnumerable<object> values)
        {
            if (!IsString && !IsBinary || Plp) return this;
            foreach (var v in values)
                if (v != null && (v is byte[] b ? b.Length : ((string)v).Length * (IsUnicode ? 2 : 1)) > 8000)
                    return new SqlType(IsBinary ? "varbinary" : IsUnicode ? "nvarchar" : "varchar", -1);
            return this;
        }
    }

    /// <summary>Builds a reply: tokens into a buffer, sent as packets of type 4.</summary>
    public sealed class TdsWriter
    {
        private readonly MemoryStream buf = new MemoryStream();

        public void Byte(byte b) => buf.WriteByte(b);
        public void Bytes(byte[] b) => buf.Write(b, 0, b.Length);
        public void UShort(int v) { Byte((byte)v); Byte((byte)(v >> 8)); }
        public void Int(int v) { UShort(v & 0xFFFF); UShort((v >> 16) & 0xFFFF); }
        public void Long(long v) { Int((int)v); Int((int)(v >> 32)); }
        public void Int24(int v) { Byte((byte)v); Byte((byte)(v >> 8)); Byte((byte)(v >> 16)); }
        public void Int40(long v) { Int((int)v); Byte((byte)(v >> 32)); }
        public void BVarChar(string s) { s = s ?? ""; Byte((byte)s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
        public void UsVarChar(string s) { s = s ?? ""; UShort(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
        public void Clear() => buf.SetLength(0);

        /// <summary>Writes a token whose body is prefixed with its length (USHORT).</summary>
        private void Sized(byte token, Action<TdsWriter> body)
        {
            var inner = new TdsWriter();
            body(inner);
            Byte(token); UShort((int)inner.buf.Length); inner.buf.WriteTo(buf);
        }

        public const ushort DoneMore = 0x1, DoneError = 0x2, DoneCount = 0x10, DoneAttn = 0x20;
        public const ushort CmdSelect = 0xC1, CmdInsert = 0xC3, CmdDelete = 0xC4, CmdUpdate = 0xC5;

        public void Done(ushort status, ushort cmd, long count, byte token = 0xFD) { Byte(token); UShort(status); UShort(cmd); Long(count); }

        public void Message(bool error, int number, byte cls, string text, int line = 1) =>
            Sized(error ? (byte)0xAA : (byte)0xAB, w => { w.Int(number); w.Byte(1); w.Byte(cls); w.UsVarChar(text); w.BVarChar("SQLSTANDIN"); w.BVarChar(""); w.Int(line); });

        public void EnvChange(byte type, string newValue, string oldValue) =>
            Sized(0xE3, w => { w.Byte(type); w.BVarChar(newValue); w.BVarChar(oldValue); });

        public void EnvChange(byte type, byte[] newValue, byte[] oldValue) =>
            Sized(0xE3, w => { w.Byte(type); w.Byte((byte)newValue.Length); w.Bytes(newValue); w.Byte((byte)oldValue.Length); w.Bytes(oldValue); });

        public void LoginAck() =>
            Sized(0xAD, w => { w.Byte(1); w.Bytes(new byte[] { 0x74, 0, 0, 4 }); w.BVarChar("Microsoft SQL Server"); w.Bytes(new byte[] { 11, 0, 0x0C, 0x38 }); });

        public void ReturnStatus(int v) { Byte(0x79); Int(v); }

        public void ReturnValue(ushort ordinal, string name, SqlType t, object v)
        {
            Byte(0xAC); UShort(ordinal); BVarChar(name); Byte(1); Int(0); UShort(0); t.WriteInfo(this); t.WriteValue(this, v);
        }

        public void Columns(IList<Column> cols)
        {
            Byte(0x81); UShort(cols.Count);
            foreach (var c in cols)
            {
                Int(0); UShort(c.Identity ? 0x11 : 0x09); c.Type.WriteInfo(this); BVarChar(c.Name);
            }
        }

        public void Row(IList<Column> cols, object[] values)
        {
            Byte(0xD1);
            for (int i = 0; i < cols.Count; i++) cols[i].Type.WriteValue(this, values[i]);
        }

        /// <summary>Sends the buffer as packets of at most packetSize bytes and empties it.</summary>
        public void Send(Stream s, int packetSize)
        {
            var data = buf.ToArray();
            buf.SetLength(0);
            int max = packetSize - 8, pos = 0, id = 1;
            do
            {
                int n = Math.Min(max, data.Length - pos);
                var p = new byte[n + 8];
                p[0] = 4; p[1] = (byte)(pos + n >= data.Length ? 1 : 0);
                p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8); p[5] = 51; p[6] = (byte)id++;
                Array.Copy(data, pos, p, 8, n);
                s.Write(p, 0, p.Length);
                pos += n;
            } while (pos < data.Length);
            s.Flush();
        }
    }

    public sealed class Column
    {
        public string Name;
        public SqlType Type;
        public bool Identity;
    }

    /// <summary>Reads a request message (packets already joined).</summary>
    public sealed class TdsReader
    {
        public readonly byte[] Data;
        public int Pos;

        public TdsReader(byte[] data) { Data = data; }

        public bool End => Pos >= Data.Length;
        public byte Byte() => Data[Pos++];
        public ushort UShort() { Pos += 2; return (ushort)(Data[Pos - 2] | Data[Pos - 1] << 8); }
        public int Int() { Pos += 4; return BitConverter.ToInt32(Data, Pos - 4); }
        public long Long() { Pos += 8; return BitConverter.ToInt64(Data, Pos - 8); }
        public byte[] Bytes(int n) { var b = new byte[n]; Array.Copy(Data, Pos, b, 0, n); Pos += n; return b; }
        public string Unicode(int chars) { var s = Encoding.Unicode.GetString(Data, Pos, chars * 2); Pos += chars * 2; return s; }
        public string BVarChar() => Unicode(Byte());

        /// <summary>Skips ALL_HEADERS and returns the transaction descriptor it carries (0 when none).</summary>
        public long Headers()
        {
            int start = Pos, total = Int();
            long tran = 0;
            while (Pos < start + total)
            {
                int len = Int(), at = Pos;
                if (UShort() == 2) tran = Long();
                Pos = at - 4 + len;
            }
            Pos = start + total;
            return tran;
        }

        /// <summary>Reads a TYPE_INFO and the value after it (RPC parameters).</summary>
        public void TypedValue(out SqlType type, out object value)
        {
            byte id = Byte();
            int len;
            switch (id)
            {
                case 0x26: case 0x30: case 0x34: case 0x38: case 0x7F:
                    len = id == 0x26 ? Byte() : id == 0x30 ? 1 : id == 0x34 ? 2 : id == 0x38 ? 4 : 8;
                    type = new SqlType(len == 1 ? "tinyint" : len == 2 ? "smallint" : len == 4 ? "int" : "bigint");
                    if (id == 0x26) len = Byte();
                    value = len == 0 ? null : len == 1 ? Byte() : len == 2 ? (short)UShort() : len == 4 ? Int() : (object)Long();
                    return;
                case 0x68: case 0x32:
                    type = SqlType.Bit; if (id == 0x68) Byte();
                    len = id == 0x68 ? Byte() : 1;
                    value = len == 0 ? null : (object)(Byte() != 0);
                    return;
                case 0x6A: case 0x6C:
                {
                    Byte(); byte p = Byte(), s = Byte();
                    type = new SqlType("decimal", 0, p, s);
                    len = Byte();
                    if (len == 0) { value = null; return; }
                    bool pos = Byte() == 1;
                    var mag = new BigInteger(Bytes(len - 1).Concat0());
                    value = (decimal)mag / (decimal)BigInteger.Pow(10, s) * (pos ? 1 : -1);
                    return;
                }
                case 0x6D: case 0x3B: case 0x3E:
                    len = id == 0x6D ? Byte() : id == 0x3B ? 4 : 8;
                    type = len == 4 ? new SqlType("real") : SqlType.Float;
                    if (id == 0x6D) len = Byte();
                    value = len == 0 ? null : len == 4 ? BitConverter.ToSingle(Bytes(4), 0) : (object)BitConverter.ToDouble(Bytes(8), 0);
                    return;
                case 0x6E: case 0x3C: case 0x7A:
                    len = id == 0x6E ? Byte() : id == 0x7A ? 4 : 8;
                    type = new SqlType(len == 4 ? "smallmoney" : "money");
                    if (id == 0x6E) len = Byte();
                    value = len == 0 ? null : len == 4 ? Int() / 10000m : (object)((((long)Int()) << 32 | (uint)Int()) / 10000m);
                    return;
                case 0x6F: case 0x3A: case 0x3D:
                    len = id == 0x6F ? Byte() : id == 0x3A ? 4 : 8;
                    type = new SqlType(len == 4 ? "smalldatetime" : "datetime");
                    if (id == 0x6F) len = Byte();
                    if (len == 0) value = null;
                    else if (len == 4) value = SqlType.Base1900.AddDays(UShort()).AddMinutes(UShort());
                    else { int days = Int(); uint t = (uint)Int(); value = SqlType.Base1900.AddDays(days).AddTicks((long)Math.Round(t * (decimal)TimeSpan.TicksPerSecond / 300)); }
                    return;
                case 0x28:
                    type = new SqlType("date");
                    len = Byte();
                    value = len == 0 ? null : (object)System.DateTime.MinValue.AddDays(Int24());
                    return;
                case 0x29: case 0x2A: case 0x2B:
                {
                    byte scale = Byte();
                    type = new SqlType(id == 0x29 ? "time" : id == 0x2A ? "datetime2" : "datetimeoffset", 0, 0, scale);
                    len = Byte();
                    if (len == 0) { value = null; return; }
                    int tlen = scale <= 2 ? 3 : scale <= 4 ? 4 : 5;
                    long units = 0;
                    for (int i = 0; i < tlen; i++) units |= (long)Byte() << (8 * i);
                    var time = new TimeSpan(units * (long)Math.Pow(10, 7 - scale));
                    if (id == 0x29) { value = time; return; }
                    var d = System.DateTime.MinValue.AddDays(Int24()) + time;
                    if (id == 0x2B) d = d.AddMinutes((short)UShort());
                    value = d;
                    return;
                }
                case 0x24:
                    type = SqlType.Guid; Byte(); len = Byte();
                    value = len == 0 ? null : (object)new Guid(Bytes(16));
                    return;
                case 0xE7: case 0xA7: case 0xEF: case 0xAF: case 0xA5: case 0xAD:
                {
                    int max = UShort();
                    bool bin = id == 0xA5 || id == 0xAD, uni = id == 0xE7 || id == 0xEF;
                    if (!bin) Bytes(5);
                    type = new SqlType(bin ? "varbinary" : uni ? "nvarchar" : "varchar", max == 0xFFFF ? -1 : uni ? max / 2 : max);
                    byte[] data;
                    if (max == 0xFFFF)
                    {
                        long total = Long();
                        if (total == -1) { value = null; return; }
                        var ms = new MemoryStream();
                        for (int n = Int(); n != 0; n = Int()) ms.Write(Bytes(n), 0, n);
                        data = ms.ToArray();
                    }
                    else
                    {
                        int n = UShort();
                        if (n == 0xFFFF) { value = null; return; }
                        data = Bytes(n);
                    }
                    value = bin ? data : (object)(uni ? Encoding.Unicode : SqlType.Ansi).GetString(data);
                    return;
                }
                case 0x23: case 0x63: case 0x22:
                {
                    Int();
                    if (id != 0x22) Bytes(5);
                    type = new SqlType(id == 0x23 ? "text" : id == 0x63 ? "ntext" : "image");
                    int n = Int();
                    if (n == -1) { value = null; return; }
                    var data = Bytes(n);
                    value = id == 0x22 ? data : (object)(id == 0x63 ? Encoding.Unicode : SqlType.Ansi).GetString(data);
                    return;
                }
                default:
                    throw new SqlError(8009, "The incoming tabular data stream (TDS) remote procedure call (RPC) protocol stream is incorrect. Type 0x" + id.ToString("X2") + " is not supported.");
            }
        }

        private int Int24() { int v = Data[Pos] | Data[Pos + 1] << 8 | Data[Pos + 2] << 16; Pos += 3; return v; }
    }

    internal static class ByteExt
    {
        /// <summary>Appends a zero byte so BigInteger reads the magnitude as unsigned.</summary>
        public static byte[] Concat0(this byte[] b) { var r = new byte[b.Length + 1]; Array.Copy(b, r, b.Length); return r; }
    }

    /// <summary>An error as SQL Server reports it (number, severity, message).</summary>
    public sealed class SqlError : Exception
    {
        public readonly int Number;
        public readonly byte Class;
        public SqlError(int number, string message, byte cls = 16) : base(message) { Number = number; Class = cls; }
    }
}
