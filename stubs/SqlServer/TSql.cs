// Stand-in for Microsoft SQL Server (not part of the product): reads T-SQL into tokens and
// statements, and rewrites an expression or statement into SQLite's dialect (names, TOP,
// CONVERT/CAST, ISNULL, date functions, identity and session values, catalog views, '+' on strings,
// the xml type's value(), comparisons by data-type precedence).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace SqlServer
{
    public enum K { Word, Name, Str, Num, Var, Op, Bin }

    public sealed class Tok
    {
        public K Kind;
        public string Text;
        public bool Unicode;

        public Tok(K kind, string text, bool unicode = false) { Kind = kind; Text = text; Unicode = unicode; }

        public bool Is(string word) => Kind == K.Word && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase);
        public bool IsOp(string op) => Kind == K.Op && Text == op;
        public bool IsId => Kind == K.Word || Kind == K.Name;

        public string Sql()
        {
            switch (Kind)
            {
                case K.Name: return "\"" + Text.Replace("\"", "\"\"") + "\"";
                case K.Str: return "'" + Text.Replace("'", "''") + "'";
                case K.Var: return Text.ToLowerInvariant();
                case K.Bin: return "X'" + Text + "'";
                default: return Text;
            }
        }

        public override string ToString() => Sql();
    }

    public static class TSql
    {
        public static List<Tok> Lex(string s)
        {
            var r = new List<Tok>();
            int i = 0, n = s.Length;
            while (i < n)
            {
                char c = s[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '-' && i + 1 < n && s[i + 1] == '-') { while (i < n && s[i] != '\n') i++; continue; }
                if (c == '/' && i + 1 < n && s[i + 1] == '*')
                {
                    int depth = 0;
                    do
                    {
                        if (s[i] == '/' && i + 1 < n && s[i + 1] == '*') { depth++; i += 2; }
                        else if (s[i] == '*' && i + 1 < n && s[i + 1] == '/') { depth--; i += 2; }
                        else i++;
                    } while (depth > 0 && i < n);
                    continue;
                }
                if (c == '[' || c == '"') { r.Add(new Tok(K.Name, Quoted(s, ref i, c == '[' ? ']' : '"'))); continue; }
                if (c == '\'' || (c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\'')
                {
                    bool uni = c != '\'';
                    if (uni) i++;
                    r.Add(new Tok(K.Str, Quoted(s, ref i, '\''), uni));
                    continue;
                }
                if (c == '0' && i + 1 < n && (s[i + 1] == 'x' || s[i + 1] == 'X'))
                {
                    int st = i += 2;
                    while (i < n && Uri.IsHexDigit(s[i])) i++;
                    r.Add(new Tok(K.Bin, s.Substring(st, i - st)));
                    continue;
                }
                if (char.IsDigit(c) || c == '.' && i + 1 < n && char.IsDigit(s[i + 1]))
                {
                    int st = i;
                    while (i < n && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                    if (i < n && (s[i] == 'e' || s[i] == 'E') && i + 1 < n && (char.IsDigit(s[i + 1]) || s[i + 1] == '-' || s[i + 1] == '+'))
                    {
                        i += 2;
                        while (i < n && char.IsDigit(s[i])) i++;
                    }
                    r.Add(new Tok(K.Num, s.Substring(st, i - st)));
                    continue;
                }
                if (char.IsLetter(c) || c == '_' || c == '@' || c == '#')
                {
                    int st = i++;
                    while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '@' || s[i] == '#' || s[i] == '$')) i++;
                    string w = s.Substring(st, i - st);
                    r.Add(c == '@' ? new Tok(K.Var, w) : c == '#' ? new Tok(K.Name, w) : new Tok(K.Word, w));
                    continue;
                }
                string two = i + 1 < n ? s.Substring(i, 2) : "";
                if (two == "<>" || two == "!=" || two == ">=" || two == "<=" || two == "!<" || two == "!>" || two == "||" || two == "+=" || two == "-=")
                {
                    r.Add(new Tok(K.Op, two == "!<" ? ">=" : two == "!>" ? "<=" : two));
                    i += 2;
                    continue;
                }
                r.Add(new Tok(K.Op, c.ToString()));
                i++;
            }
            return r;
        }

        private static string Quoted(string s, ref int i, char close)
        {
            var sb = new StringBuilder();
            i++;
            while (i < s.Length)
            {
                if (s[i] == close)
                {
                    if (i + 1 < s.Length && s[i + 1] == close) { sb.Append(close); i += 2; continue; }
                    i++;
                    return sb.ToString();
                }
                sb.Append(s[i++]);
            }
            throw new SqlError(105, "Unclosed quotation mark after the character string '" + sb + "'.");
        }

        public static string Text(IEnumerable<Tok> t) => string.Join(" ", t.Select(x => x.Sql()));

        /// <summary>Index of the token closing the parenthesis opened at i.</summary>
        public static int Close(List<Tok> t, int i)
        {
            for (int d = 0; i < t.Count; i++)
            {
                if (t[i].IsOp("(")) d++;
                else if (t[i].IsOp(")") && --d == 0) return i;
            }
            throw new SqlError(102, "Incorrect syntax near ')'.");
        }

        /// <summary>Splits tokens on commas outside parentheses.</summary>
        public static List<List<Tok>> SplitCommas(List<Tok> t)
        {
            var r = new List<List<Tok>> { new List<Tok>() };
            int d = 0;
            foreach (var x in t)
            {
                if (x.IsOp("(")) d++;
                if (x.IsOp(")")) d--;
                if (x.IsOp(",") && d == 0) r.Add(new List<Tok>());
                else r.Last().Add(x);
            }
            return r;
        }

        // ---- statements ----

        private static readonly HashSet<string> Starters = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "ALTER", "DROP", "DECLARE", "SET", "IF", "WHILE", "BEGIN", "END",
            "ELSE", "EXEC", "EXECUTE", "USE", "PRINT", "RETURN", "TRUNCATE", "COMMIT", "ROLLBACK", "SAVE", "RAISERROR", "THROW",
            "BREAK", "CONTINUE", "MERGE", "GO"
        };

        /// <summary>Parses one statement (a block, IF, WHILE or a simple one) starting at i.</summary>
        public static Stmt Parse(List<Tok> t, ref int i)
        {
            while (i < t.Count && t[i].IsOp(";")) i++;
            if (i >= t.Count) return null;
            if (t[i].Is("BEGIN") && !(i + 1 < t.Count && (t[i + 1].Is("TRAN") || t[i + 1].Is("TRANSACTION") || t[i + 1].Is("DISTRIBUTED"))))
            {
                bool tryBlock = i + 1 < t.Count && t[i + 1].Is("TRY");
                var block = Block(t, ref i, tryBlock ? "TRY" : "BLOCK");
                if (tryBlock && i + 1 < t.Count && t[i].Is("BEGIN") && t[i + 1].Is("CATCH")) block.Else = Block(t, ref i, "BLOCK");
                return block;
            }
            if (t[i].Is("IF") || t[i].Is("WHILE"))
            {
                var s = new Stmt { Kind = t[i].Text.ToUpperInvariant() };
                i++;
                s.Toks = Simple(t, ref i, true);
                s.Then = Parse(t, ref i);
                while (i < t.Count && t[i].IsOp(";")) i++;
                if (s.Kind == "IF" && i < t.Count && t[i].Is("ELSE")) { i++; s.Else = Parse(t, ref i); }
                return s;
            }
            return new Stmt { Kind = "SIMPLE", Toks = Simple(t, ref i, false) };
        }

        /// <summary>BEGIN [TRY|CATCH] statements END [TRY|CATCH].</summary>
        private static Stmt Block(List<Tok> t, ref int i, string kind)
        {
            var block = new Stmt { Kind = kind };
            i += t[i + 1].Is("TRY") || t[i + 1].Is("CATCH") ? 2 : 1;
            while (i < t.Count && !t[i].Is("END"))
            {
                var s = Parse(t, ref i);
                if (s != null) block.Body.Add(s);
                while (i < t.Count && t[i].IsOp(";")) i++;
            }
            i++;
            if (i < t.Count && (t[i].Is("TRY") || t[i].Is("CATCH"))) i++;
            return block;
        }

        /// <summary>Reads tokens up to where the next statement starts (or a condition ends).</summary>
        private static List<Tok> Simple(List<Tok> t, ref int i, bool condition)
        {
            int start = i, depth = 0, cases = 0;
            var first = t[i];
            int at = i;
            bool whole = !condition && (first.Is("CREATE") || first.Is("ALTER")) &&
                         t.Skip(at + 1).Take(3).Any(x => new[] { "VIEW", "PROC", "PROCEDURE", "FUNCTION", "TRIGGER" }.Any(x.Is));
            bool seenSet = false, seenValues = false;
            for (; i < t.Count; i++)
            {
                var x = t[i];
                if (x.IsOp("(")) depth++;
                else if (x.IsOp(")")) depth--;
                if (depth > 0 || whole) continue;
                if (x.IsOp(";")) break;
                if (x.Is("CASE")) cases++;
                else if (x.Is("END") && cases > 0) { cases--; continue; }
                if (i == start && !condition) continue;
                if (x.Is("VALUES") || x.Is("DEFAULT") && i + 1 < t.Count && t[i + 1].Is("VALUES")) seenValues = true;
                if (x.Kind != K.Word || !Starters.Contains(x.Text)) continue;
                var prev = t[i - 1];
                string w = x.Text.ToUpperInvariant();
                if (cases > 0 && w == "ELSE") continue;
                if (w == "SELECT" && (prev.Is("UNION") || prev.Is("ALL") || prev.Is("EXCEPT") || prev.Is("INTERSECT") || !condition && first.Is("INSERT") && !seenValues)) { seenValues = true; continue; }
                if (w == "SET" && !condition && first.Is("UPDATE") && !seenSet) { seenSet = true; continue; }
                if ((w == "UPDATE" || w == "DELETE") && prev.Is("ON")) continue;
                if (w == "SET" && (prev.Is("DELETE") || prev.Is("UPDATE"))) continue;
                if ((w == "ALTER" || w == "DROP") && first.Is("ALTER") && !(i + 1 < t.Count && (t[i + 1].Is("TABLE") || t[i + 1].Is("VIEW") || t[i + 1].Is("INDEX") || t[i + 1].Is("DATABASE") || t[i + 1].Is("PROCEDURE")))) continue;
                if ((w == "EXEC" || w == "EXECUTE") && first.Is("INSERT")) continue;
                break;
            }
            return t.GetRange(start, i - start);
        }
    }

    public sealed class Stmt
    {
        public string Kind;
        public List<Tok> Toks;
        public Stmt Then, Else;
        public List<Stmt> Body = new List<Stmt>();
    }

    /// <summary>Rewrites T-SQL tokens of one statement into SQLite text for a session.</summary>
    public sealed class Rewriter
    {
        private readonly Session session;
        public readonly HashSet<string> Views = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        public readonly Dictionary<string, string> Aliases = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        public Rewriter(Session s) { session = s; }

        private static readonly Dictionary<string, string> Renames = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "ISNULL", "ifnull" }, { "LEFT", "tsql_left" }, { "RIGHT", "tsql_right" }, { "COUNT_BIG", "count" },
            { "SUBSTRING", "substr" }, { "SYSDATETIME", "getdate" }, { "SYSUTCDATETIME", "getutcdate" }, { "CEILING", "ceil" },
            { "TRY_CONVERT", "CONVERT" }, { "TRY_CAST", "CAST" }
        };

        private static readonly HashSet<string> Hints = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "NOLOCK", "READUNCOMMITTED", "ROWLOCK", "UPDLOCK", "HOLDLOCK", "READPAST", "TABLOCK", "TABLOCKX", "PAGLOCK", "XLOCK", "NOWAIT", "SERIALIZABLE", "READCOMMITTED", "REPEATABLEREAD", "INDEX", "FORCESEEK" };

        private static readonly HashSet<string> ClauseEnd = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "FROM", "INTO", "WHERE", "GROUP", "HAVING", "ORDER", "UNION", "EXCEPT", "INTERSECT", "LIMIT", "OPTION", "FOR" };

        /// <summary>Collapses multi-part names: drops the database and the dbo schema, keeps "sys.x" as one name.</summary>
        public List<Tok> Names(List<Tok> t)
        {
            var r = new List<Tok>();
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].IsId || !(i + 1 < t.Count && t[i + 1].IsOp(".")) || (i > 0 && t[i - 1].IsOp(".")))
                {
                    r.Add(t[i]);
                    continue;
                }
                var parts = new List<Tok> { t[i] };
                int j = i + 1;
                while (j < t.Count && t[j].IsOp("."))
                {
                    j++;
                    if (j < t.Count && t[j].IsOp(".")) { parts.Add(null); continue; }
                    if (j < t.Count && (t[j].IsId || t[j].IsOp("*"))) parts.Add(t[j++]);
                    else break;
                }
                i = j - 1;
                bool SysName(Tok p) => p != null && (p.Text.Equals("sys", StringComparison.OrdinalIgnoreCase) || p.Text.Equals("INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase));
                if (parts.Count == 3 && SysName(parts[1])) parts.RemoveAt(0);
                string head = parts[0]?.Text ?? "";
                if (SysName(parts[0]) && parts.Count >= 2)
                {
                    string view = head.Equals("sys", StringComparison.OrdinalIgnoreCase) ? "sys." + parts[1].Text.ToLowerInvariant() : "INFORMATION_SCHEMA." + parts[1].Text.ToUpperInvariant();
                    Views.Add(view);
                    parts.RemoveAt(0);
                    parts[0] = new Tok(K.Name, view);
                }
                else
                {
                    bool Dbo(Tok p) => p != null && p.Text.Equals("dbo", StringComparison.OrdinalIgnoreCase);
                    if (parts.Count == 3 && (parts[1] == null || Dbo(parts[1]))) parts.RemoveRange(0, 2);
                    else if (parts.Count >= 3) parts.RemoveRange(0, parts.Count - 2);
                    if (parts.Count == 2 && Dbo(parts[0])) parts.RemoveAt(0);
                    parts.RemoveAll(p => p == null);
                }
                for (int k = 0; k < parts.Count; k++)
                {
                    if (k > 0) r.Add(new Tok(K.Op, "."));
                    var p = parts[k];
                    r.Add(p.Kind == K.Word && p.Text.StartsWith("#") ? new Tok(K.Name, p.Text) : p);
                }
            }
            return r;
        }

        /// <summary>Rewrites a statement or expression; returns SQLite tokens.</summary>
        public List<Tok> Rewrite(List<Tok> src)
        {
            var t = Names(XmlValues(new List<Tok>(src)));
            CollectAliases(t);
            t = Selects(t);
            var r = new List<Tok>();
            for (int i = 0; i < t.Count; i++)
            {
                var x = t[i];
                bool call = i + 1 < t.Count && t[i + 1].IsOp("(");
                if (x.Kind == K.Word && call && !(i > 0 && t[i - 1].IsOp(".")))
                {
                    string f = x.Text.ToUpperInvariant();
                    if (Renames.TryGetValue(f, out string to)) { x = new Tok(K.Word, to); f = to.ToUpperInvariant(); }
                    int close = TSql.Close(t, i + 1);
                    var args = TSql.SplitCommas(t.GetRange(i + 2, close - i - 2));
                    switch (f)
                    {
                        case "CONVERT":
                        {
                            var repl = new List<Tok> { new Tok(K.Word, "tsql_convert"), new Tok(K.Op, "("), new Tok(K.Str, TypeText(args[0])) };
                            foreach (var a in args.Skip(1)) { repl.Add(new Tok(K.Op, ",")); repl.AddRange(a); }
                            repl.Add(new Tok(K.Op, ")"));
                            t.RemoveRange(i, close - i + 1); t.InsertRange(i, repl); i--; continue;
                        }
                        case "CAST":
                        {
                            var inner = t.GetRange(i + 2, close - i - 2);
                            int asAt = inner.FindLastIndex(y => y.Is("AS"));
                            var repl = new List<Tok> { new Tok(K.Word, "tsql_convert"), new Tok(K.Op, "("), new Tok(K.Str, TypeText(inner.Skip(asAt + 1).ToList())), new Tok(K.Op, ",") };
                            repl.AddRange(inner.Take(asAt)); repl.Add(new Tok(K.Op, ")"));
                            t.RemoveRange(i, close - i + 1); t.InsertRange(i, repl); i--; continue;
                        }
                        case "DATEADD": case "DATEDIFF": case "DATEPART": case "DATENAME":
                            if (t[i + 2].Kind == K.Word) t[i + 2] = new Tok(K.Str, t[i + 2].Text.ToLowerInvariant());
                            break;
                        case "SCOPE_IDENTITY":
                            r.Add(new Tok(K.Var, "@__scope_identity")); i = close; continue;
                        case "DB_NAME":
                            r.Add(new Tok(K.Str, session.Catalog)); i = close; continue;
                        case "OBJECT_ID": case "IDENT_CURRENT": case "OBJECT_DEFINITION": case "OBJECT_NAME":
                        {
                            var arg = Rewrite(args[0]);
                            string sql = f == "OBJECT_ID" ? "COALESCE((SELECT object_id FROM \"sys.objects\" WHERE name = tsql_objname(" + TSql.Text(arg) + ")), (SELECT -rowid FROM sqlite_temp_master WHERE type = 'table' AND name = tsql_objname(" + TSql.Text(arg) + ")))"
                                : f == "OBJECT_NAME" ? "(SELECT name FROM \"sys.objects\" WHERE object_id = (" + TSql.Text(arg) + "))"
                                : f == "IDENT_CURRENT" ? "(SELECT seq FROM sqlite_sequence WHERE name = tsql_objname(" + TSql.Text(arg) + "))"
                                : "(SELECT sql FROM sqlite_master WHERE type = 'view' AND rowid = (" + TSql.Text(arg) + "))";
                            if (f.StartsWith("OBJECT_")) Views.Add("sys.objects");
                            r.AddRange(TSql.Lex(sql));
                            i = close;
                            continue;
                        }
                    }
                    r.Add(x);
                    continue;
                }
                if (x.Kind == K.Var)
                {
                    string v = x.Text.ToLowerInvariant();
                    if (v.StartsWith("@@"))
                    {
                        if (v == "@@error" || v == "@@fetch_status") r.Add(new Tok(K.Num, "0"));
                        else if (v == "@@servername" || v == "@@servicename") r.Add(new Tok(K.Str, "SQLSTANDIN"));
                        else r.Add(new Tok(K.Var, "@__" + v.Substring(2)));
                        continue;
                    }
                    r.Add(session.IsTableVar(v) ? new Tok(K.Name, v) : x);
                    continue;
                }
                if (x.Is("CURRENT_TIMESTAMP")) { r.AddRange(new[] { new Tok(K.Word, "getdate"), new Tok(K.Op, "("), new Tok(K.Op, ")") }); continue; }
                if (x.Is("WITH") && call && i + 2 < t.Count && t[i + 2].Kind == K.Word && Hints.Contains(t[i + 2].Text)) { i = TSql.Close(t, i + 1); continue; }
                if (x.IsOp("(") && i + 1 < t.Count && t[i + 1].Kind == K.Word && Hints.Contains(t[i + 1].Text) && i > 0 && t[i - 1].IsId) { i = TSql.Close(t, i); continue; }
                if (x.Is("COLLATE") && i + 1 < t.Count)
                {
                    r.Add(x);
                    r.Add(new Tok(K.Word, t[i + 1].Text.IndexOf("_CS_", StringComparison.OrdinalIgnoreCase) >= 0 || t[i + 1].Text.EndsWith("_BIN", StringComparison.OrdinalIgnoreCase) ? "BINARY" : "NOCASE"));
                    i++;
                    continue;
                }
                r.Add(x);
            }
            Derived(r);
            Concat(r);
            IsNulls(r);
            Compares(r);
            return r;
        }

        /// <summary>The xml type's "column.value(path, type)" becomes CONVERT(type, tsql_xml(column, path)).</summary>
        private static List<Tok> XmlValues(List<Tok> t)
        {
            for (int i = 2; i + 2 < t.Count; i++)
            {
                if (!t[i].Is("value") || !t[i - 1].IsOp(".") || !t[i + 1].IsOp("(") || t[i + 2].Kind != K.Str) continue;
                int st = OperandStart(t, i - 2), close = TSql.Close(t, i + 1);
                var a = TSql.SplitCommas(t.GetRange(i + 2, close - i - 2));
                var repl = TSql.Lex("CONVERT(").Concat(a[1]).Concat(TSql.Lex(", tsql_xml(")).Concat(t.GetRange(st, i - 1 - st))
                    .Append(new Tok(K.Op, ",")).Concat(a[0]).Concat(TSql.Lex("))")).ToList();
                t.RemoveRange(st, close - st + 1);
                t.InsertRange(st, repl);
            }
            return t;
        }

        /// <summary>ISNULL takes the type of its first argument: a string second argument is converted to it (date, number or bit).</summary>
        private void IsNulls(List<Tok> r)
        {
            for (int i = 0; i + 1 < r.Count; i++)
            {
                if (!r[i].Is("ifnull") || !r[i + 1].IsOp("(")) continue;
                var args = TSql.SplitCommas(r.GetRange(i + 2, TSql.Close(r, i + 1) - i - 2));
                if (args.Count == 2) Coerce(r, i + 3 + args[0].Count, i + 2 + args[0].Count + args[1].Count, TypeOf(args[0]));
            }
        }

        private static bool IsCompare(Tok t) => t.Kind == K.Op && (t.Text == "=" || t.Text == "<>" || t.Text == "!=" || t.Text == "<" || t.Text == ">" || t.Text == "<=" || t.Text == ">=");

        /// <summary>Comparisons follow data-type precedence, as SQL Server converts the string side to the other
        /// side's type (date, number or bit) before comparing: a string literal becomes the stored date form in
        /// place, any other string operand is converted where it stands.</summary>
        private void Compares(List<Tok> r)
        {
            for (int i = 1; i + 1 < r.Count; i++)
            {
                bool between = r[i].Is("BETWEEN");
                if (!IsCompare(r[i]) && !between) continue;
                int ls = OperandStart(r, i - 1), re = OperandEnd(r, i + 1);
                if (ls > 0 && IsArith(r[ls - 1]) || re + 1 < r.Count && IsArith(r[re + 1]) && !between) continue;
                SqlType left = TypeOf(r.GetRange(ls, i - ls)), right = TypeOf(r.GetRange(i + 1, re - i));
                if (between && re + 2 < r.Count && r[re + 1].Is("AND")) Coerce(r, re + 2, OperandEnd(r, re + 2), left);
                Coerce(r, i + 1, re, left);
                // the left side of "SET column = ..." is a target, not an operand
                if (!between && !(ls > 0 && (r[ls - 1].Is("SET") || r[ls - 1].IsOp(",")))) i += Coerce(r, ls, i - 1, right);
            }
        }

        private static bool IsArith(Tok t) => t.Kind == K.Op && new[] { "+", "-", "*", "/", "%", "||" }.Contains(t.Text);

        /// <summary>Converts the string operand r[s..e] to type other where precedence says so; returns the tokens added.</summary>
        private int Coerce(List<Tok> r, int s, int e, SqlType other)
        {
            var side = r.GetRange(s, e - s + 1);
            if (other == null || other.Precedence < SqlType.Bit.Precedence || TypeOf(side)?.IsString != true) return 0;
            if (other.IsDate && side.Count == 1 && side[0].Kind == K.Str) { r[s] = DateLiteral(side[0]); return 0; }
            var repl = new List<Tok> { new Tok(K.Word, "tsql_convert"), new Tok(K.Op, "("), new Tok(K.Str, other.ToString()), new Tok(K.Op, ",") };
            repl.AddRange(side);
            repl.Add(new Tok(K.Op, ")"));
            r.RemoveRange(s, side.Count);
            r.InsertRange(s, repl);
            return repl.Count - side.Count;
        }

        public static Tok DateLiteral(Tok t)
        {
            try { return new Tok(K.Str, Functions.DateText(Functions.ToDate(t.Text))); }
            catch (SqlError) { return t; }
        }

        private static string TypeText(List<Tok> t) => string.Concat(t.Select(x => x.Kind == K.Op ? x.Text : x.Text));

        /// <summary>Per SELECT: TOP n becomes LIMIT n at the end of its query; "name = expr" items become "expr AS name".</summary>
        private List<Tok> Selects(List<Tok> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].Is("SELECT")) continue;
                int j = i + 1;
                if (j < t.Count && (t[j].Is("DISTINCT") || t[j].Is("ALL"))) j++;
                if (j < t.Count && t[j].Is("TOP"))
                {
                    int end = j + 1;
                    List<Tok> count;
                    if (t[end].IsOp("(")) { int c = TSql.Close(t, end); count = t.GetRange(end, c - end + 1); end = c + 1; }
                    else { count = new List<Tok> { t[end] }; end++; }
                    bool percent = end < t.Count && t[end].Is("PERCENT");
                    if (percent) end++;
                    if (end + 1 < t.Count && t[end].Is("WITH") && t[end + 1].Is("TIES")) end += 2;
                    t.RemoveRange(j, end - j);
                    int scope = j, d = 0;
                    for (; scope < t.Count; scope++)
                    {
                        if (t[scope].IsOp("(")) d++;
                        else if (t[scope].IsOp(")") && --d < 0) break;
                        else if (t[scope].IsOp(";") && d == 0) break;
                    }
                    if (!percent) { t.Insert(scope, new Tok(K.Word, "LIMIT")); t.InsertRange(scope + 1, count); }
                }
                // select list items written "alias = expression"
                int k = j, depth = 0, itemStart = j;
                for (; k <= t.Count; k++)
                {
                    bool end = k == t.Count || depth == 0 && (t[k].IsOp(")") || t[k].IsOp(";") || t[k].Kind == K.Word && ClauseEnd.Contains(t[k].Text));
                    if (k < t.Count && t[k].IsOp("(")) depth++;
                    else if (k < t.Count && t[k].IsOp(")")) depth--;
                    if (end || depth == 0 && t[k].IsOp(","))
                    {
                        if (k - itemStart > 2 && t[itemStart].IsId && t[itemStart + 1].IsOp("=") && !t[itemStart].Is("CASE"))
                        {
                            var alias = t[itemStart];
                            t.RemoveRange(itemStart, 2);
                            k -= 2;
                            t.Insert(k, new Tok(K.Word, "AS"));
                            t.Insert(k + 1, alias);
                            k += 2;
                        }
                        itemStart = k + 1;
                        if (end) break;
                    }
                }
            }
            return t;
        }

        /// <summary>Records "table [AS] alias" after FROM, JOIN, UPDATE, INTO and in comma lists of FROM.</summary>
        private void CollectAliases(List<Tok> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (!(t[i].Is("FROM") || t[i].Is("JOIN") || t[i].Is("UPDATE") || t[i].Is("INTO") || t[i].IsOp(",") && InFrom(t, i))) continue;
                if (i + 1 >= t.Count || !t[i + 1].IsId && t[i + 1].Kind != K.Var) continue;
                string table = t[i + 1].Text;
                Aliases[table] = table;
                int j = i + 2;
                if (j < t.Count && t[j].Is("AS")) j++;
                if (j < t.Count && t[j].IsId && !IsKeyword(t[j])) Aliases[t[j].Text] = table;
            }
        }

        private static bool InFrom(List<Tok> t, int i)
        {
            for (int d = 0, j = i - 1; j >= 0; j--)
            {
                if (t[j].IsOp(")")) d++;
                else if (t[j].IsOp("(")) { if (--d < 0) return false; }
                else if (d == 0 && t[j].Kind == K.Word && (ClauseEnd.Contains(t[j].Text) || t[j].Is("SELECT") || t[j].Is("ON") || t[j].Is("SET")))
                    return t[j].Is("FROM");
            }
            return false;
        }

        private static readonly HashSet<string> Keywords = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "WHERE", "INNER", "LEFT", "RIGHT", "FULL", "OUTER", "CROSS", "JOIN", "ON", "GROUP", "ORDER", "HAVING", "UNION", "SET", "WITH", "VALUES", "SELECT", "LIMIT", "AS", "OUTPUT", "DEFAULT", "EXCEPT", "INTERSECT", "OPTION" };

        private static bool IsKeyword(Tok t) => t.Kind == K.Word && (Keywords.Contains(t.Text) || TSqlStarters(t));
        private static bool TSqlStarters(Tok t) => new[] { "INSERT", "UPDATE", "DELETE", "DECLARE", "IF", "BEGIN", "END", "ELSE" }.Any(t.Is);

        /// <summary>"+" between strings becomes "||".</summary>
        private void Concat(List<Tok> r)
        {
            for (int i = 1; i < r.Count - 1; i++)
            {
                if (!r[i].IsOp("+") || r[i - 1].Kind == K.Op && !r[i - 1].IsOp(")")) continue;
                if (r[i - 1].Kind == K.Word && !r[i - 1].Is("NULL") && IsKeyword(r[i - 1])) continue;
                int ls = OperandStart(r, i - 1), re = OperandEnd(r, i + 1);
                var lt = TypeOf(r.GetRange(ls, i - ls));
                var rt = TypeOf(r.GetRange(i + 1, re - i));
                if (lt != null && lt.IsString || rt != null && rt.IsString) r[i] = new Tok(K.Op, "||");
            }
        }

        private static int OperandStart(List<Tok> r, int j)
        {
            if (r[j].IsOp(")"))
            {
                for (int d = 0; j >= 0; j--)
                {
                    if (r[j].IsOp(")")) d++;
                    else if (r[j].IsOp("(") && --d == 0) break;
                }
                if (j > 0 && r[j - 1].Kind == K.Word) j--;
            }
            while (j >= 2 && r[j - 1].IsOp(".") && r[j - 2].IsId) j -= 2;
            return j;
        }

        private static int OperandEnd(List<Tok> r, int j)
        {
            if (j + 1 < r.Count && r[j].Kind == K.Word && r[j + 1].IsOp("(")) j++;
            if (r[j].IsOp("(")) return TSql.Close(r, j);
            while (j + 2 < r.Count && r[j + 1].IsOp(".") && r[j + 2].IsId) j += 2;
            return j;
        }

        private static readonly HashSet<string> StringFns = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "upper", "lower", "ltrim", "rtrim", "trim", "substr", "replace", "tsql_left", "tsql_right", "replicate", "space", "stuff", "datename", "char", "nchar", "quotename", "str", "format", "concat" };
        private static readonly HashSet<string> IntFns = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "len", "datalength", "charindex", "datediff", "datepart", "year", "month", "day", "length", "instr", "unicode", "ascii", "isnumeric", "patindex", "row_number", "rank", "dense_rank", "count" };

        /// <summary>The T-SQL type of a rewritten expression where it can be told; null otherwise.</summary>
        public SqlType TypeOf(List<Tok> e)
        {
            while (e.Count >= 2 && e[0].IsOp("(") && TSql.Close(e, 0) == e.Count - 1) e = e.GetRange(1, e.Count - 2);
            if (e.Count == 0) return null;
            // a scalar subquery has the type of its one column
            if (e[0].Is("SELECT")) { var one = Items(e); return one != null && one.Count == 1 ? TypeOf(one[0].Expr) : null; }
            // split on binary operators outside parentheses: the operand of highest precedence wins
            var operands = new List<List<Tok>> { new List<Tok>() };
            int d = 0;
            bool inCase = e[0].Is("CASE");
            if (!inCase)
                for (int i = 0; i < e.Count; i++)
                {
                    var x = e[i];
                    if (x.IsOp("(")) d++;
                    if (x.IsOp(")")) d--;
                    if (d == 0 && i > 0 && x.Kind == K.Op && "+-*/%||".Contains(x.Text) && x.Text != "|" && !e[i - 1].IsOp("(") && !(e[i - 1].Kind == K.Op && e[i - 1].Text != ")"))
                    { operands.Add(new List<Tok>()); continue; }
                    operands.Last().Add(x);
                }
            if (operands.Count > 1)
            {
                var types = operands.Select(TypeOf).Where(x => x != null).ToList();
                if (e.Any(x => x.IsOp("||"))) return SqlType.NVarChar;
                return types.OrderByDescending(x => x.Precedence).FirstOrDefault();
            }
            var a = e[0];
            if (inCase)
            {
                // the branch (THEN or ELSE) of highest precedence types the CASE, as in SQL Server
                var branches = new List<SqlType>();
                int start = -1, dd = 0, cs = 0;
                for (int end = 1; end < e.Count; end++)
                {
                    if (e[end].IsOp("(")) dd++;
                    else if (e[end].IsOp(")")) dd--;
                    else if (e[end].Is("CASE")) cs++;
                    else if (dd == 0 && cs == 0 && (e[end].Is("WHEN") || e[end].Is("THEN") || e[end].Is("ELSE") || e[end].Is("END")))
                    {
                        if (start > 0) branches.Add(TypeOf(e.GetRange(start, end - start)));
                        start = e[end].Is("THEN") || e[end].Is("ELSE") ? end + 1 : -1;
                    }
                    else if (e[end].Is("END")) cs--;
                }
                return branches.Where(x => x != null).OrderByDescending(x => x.Precedence).FirstOrDefault();
            }
            if (e.Count == 1)
            {
                switch (a.Kind)
                {
                    case K.Str: return new SqlType(a.Unicode ? "nvarchar" : "varchar", Math.Max(1, a.Text.Length));
                    case K.Num: return a.Text.Contains(".") || a.Text.Contains("e") || a.Text.Contains("E") ? null : long.TryParse(a.Text, out long n) && n <= int.MaxValue ? SqlType.Int : SqlType.BigInt;
                    case K.Var: return session.VarType(a.Text);
                    case K.Bin: return SqlType.VarBinary;
                }
                if (a.IsId) return ColumnType(null, a.Text);
                return null;
            }
            if (e.Count == 3 && a.IsId && e[1].IsOp(".") && e[2].IsId) return ColumnType(a.Text, e[2].Text);
            if (a.Kind == K.Word && e[1].IsOp("(") && TSql.Close(e, 1) == e.Count - 1)
            {
                var args = TSql.SplitCommas(e.GetRange(2, e.Count - 3));
                string f = a.Text.ToLowerInvariant();
                if (f == "tsql_convert") return SqlType.Parse(args[0][0].Text);
                if (StringFns.Contains(f)) return SqlType.NVarChar;
                if (IntFns.Contains(f)) return SqlType.Int;
                if (f == "getdate" || f == "getutcdate") return SqlType.DateTime;
                if (f == "newid") return SqlType.Guid;
                if (f == "dateadd") return TypeOf(args[2]) ?? SqlType.DateTime;
                if (f == "ifnull" || f == "coalesce" || f == "min" || f == "max" || f == "abs" || f == "round" || f == "sum" || f == "avg" || f == "iif" || f == "nullif")
                {
                    var t = TypeOf(args[f == "iif" ? 1 : 0]);
                    if (t == null || (f != "sum" && f != "avg")) return t;
                    if (t.Name == "tinyint" || t.Name == "smallint" || t.Name == "bit") return SqlType.Int;
                    return t.Name == "decimal" ? new SqlType("decimal", 0, 38, t.Scale) : t;
                }
            }
            return null;
        }

        /// <summary>The T-SQL type of a query's column i: the type of highest precedence among its UNION/EXCEPT/INTERSECT
        /// branches (an untyped NULL has none), as in SQL Server; null where none can be told.</summary>
        public SqlType ItemType(List<Tok> q, int i)
        {
            var types = new List<SqlType>();
            for (int start = 0, j = 0, d = 0; j <= q.Count; j++)
            {
                if (j < q.Count && q[j].IsOp("(")) d++;
                else if (j < q.Count && q[j].IsOp(")")) d--;
                else if (j == q.Count || d == 0 && (q[j].Is("UNION") || q[j].Is("EXCEPT") || q[j].Is("INTERSECT")))
                {
                    var items = Items(q.GetRange(start, j - start));
                    if (items != null && i < items.Count) types.Add(TypeOf(items[i].Expr));
                    start = j + 1;
                }
            }
            return types.Where(x => x != null).OrderByDescending(x => x.Precedence).FirstOrDefault();
        }

        public sealed class Item { public List<Tok> Expr; public string Name; }

        /// <summary>Select-list items of the query's first SELECT: expression and output name (null when unnamed);
        /// null when the list has a "*".</summary>
        public static List<Item> Items(List<Tok> q)
        {
            int s = q.FindIndex(x => x.Is("SELECT"));
            if (s < 0 || q.Take(s).Any(x => x.IsOp("("))) return null;
            s++;
            if (q[s].Is("DISTINCT") || q[s].Is("ALL")) s++;
            int e = s, d = 0;
            for (; e < q.Count; e++)
            {
                if (q[e].IsOp("(")) d++;
                else if (q[e].IsOp(")")) d--;
                else if (d == 0 && q[e].Kind == K.Word && (ClauseEnd.Contains(q[e].Text) || q[e].Is("EXCEPT") || q[e].Is("INTERSECT"))) break;
            }
            var r = new List<Item>();
            foreach (var x in TSql.SplitCommas(q.GetRange(s, e - s)))
            {
                if (x.Count == 0 || x.Last().IsOp("*")) return null;
                Tok last = x[x.Count - 1], prev = x.Count >= 2 ? x[x.Count - 2] : null;
                bool aliased = prev != null && last.IsId && !last.Is("END") && !last.Is("NULL") && !prev.IsOp(".") && (prev.Kind != K.Op || prev.IsOp(")"));
                var expr = aliased ? x.Take(x.Count - (prev.Is("AS") ? 2 : 1)).ToList() : x;
                bool plain = expr.Count == 1 && expr[0].IsId || expr.Count == 3 && expr[0].IsId && expr[1].IsOp(".") && expr[2].IsId;
                r.Add(new Item { Expr = expr, Name = aliased || plain ? last.Text : null });
            }
            return r;
        }

        /// <summary>Derived tables "(SELECT ...) [AS] alias" of the rewritten statement.</summary>
        private void Derived(List<Tok> r)
        {
            for (int i = 0; i + 2 < r.Count; i++)
            {
                if (!(r[i].Is("FROM") || r[i].Is("JOIN")) || !r[i + 1].IsOp("(") || !r[i + 2].Is("SELECT")) continue;
                int close = TSql.Close(r, i + 1), a = close + 1;
                if (a < r.Count && r[a].Is("AS")) a++;
                if (a < r.Count && r[a].IsId) derived.Add(new KeyValuePair<string, List<Tok>>(r[a].Text, r.GetRange(i + 2, close - i - 2)));
            }
        }

        // an alias may name more than one derived table (a nested query's own "b" inside an outer "( ... ) b")
        private readonly List<KeyValuePair<string, List<Tok>>> derived = new List<KeyValuePair<string, List<Tok>>>();
        private readonly HashSet<List<Tok>> visiting = new HashSet<List<Tok>>(); // derived tables being typed

        /// <summary>Declared type of alias.column (or of column in any table of the statement).</summary>
        public SqlType ColumnType(string alias, string column)
        {
            var named = derived.Where(x => string.Equals(x.Key, alias, StringComparison.OrdinalIgnoreCase)).Select(x => x.Value).ToList();
            foreach (var inner in named)
            {
                int k = Items(inner)?.FindIndex(x => string.Equals(x.Name, column, StringComparison.OrdinalIgnoreCase)) ?? -1;
                if (k < 0 || !visiting.Add(inner)) continue;
                try { var type = ItemType(inner, k); if (type != null) return type; }
                finally { visiting.Remove(inner); }
            }
            if (named.Count > 0) return null;
            IEnumerable<string> tables = alias == null ? Aliases.Values.Distinct() : Aliases.TryGetValue(alias, out string t) ? new[] { t } : new string[0];
            foreach (var table in tables)
            {
                var c = session.Columns(table);
                if (c != null && c.TryGetValue(column, out SqlType type)) return type;
            }
            // a column named without its alias may be a derived table's
            return alias == null ? derived.Select(d => d.Key).Distinct(StringComparer.OrdinalIgnoreCase).Select(d => ColumnType(d, column)).FirstOrDefault(x => x != null) : null;
        }
    }
}
