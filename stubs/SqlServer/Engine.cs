// Stand-in for Microsoft SQL Server (not part of the product): one client session. Runs T-SQL
// batches statement by statement on the catalog's SQLite file: queries and DML rewritten by
// Rewriter, DDL mapped onto SQLite (declared T-SQL types kept as SQLite's declared types, identity
// columns as AUTOINCREMENT rowids listed in __identity), variables, IF/WHILE, transactions, and the
// catalog views (sys.*, INFORMATION_SCHEMA.*) built from SQLite's schema when a statement reads them.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace SqlServer
{
    public sealed class Session : IDisposable
    {
        private sealed class Var { public SqlType Type; public object Value; }
        private sealed class Signal : Exception { public string Kind; public Signal(string k) { Kind = k; } }

        private readonly TdsServer server;
        private SqliteConnection db;
        private string loginCatalog;
        private int tranCount;
        private long tranId;
        private static long nextTran;
        private long? identity, scopeIdentity;
        private long rowCount;
        private bool noCount, fmtOnly, rpc;
        private TdsWriter w;
        private Dictionary<string, Var> vars = new Dictionary<string, Var>();
        private readonly HashSet<string> tableVars = new HashSet<string>();
        private readonly Dictionary<string, SqlType> tempIdentity = new Dictionary<string, SqlType>(StringComparer.OrdinalIgnoreCase);
        private readonly Dictionary<string, Dictionary<string, SqlType>> columns = new Dictionary<string, Dictionary<string, SqlType>>(StringComparer.OrdinalIgnoreCase);

        public string Catalog { get; private set; }

        static Session() { Functions.Register(); }

        public Session(TdsServer server) { this.server = server; }

        // ---- catalogs ----

        private string CatalogFile(string name)
        {
            var existing = Directory.GetFiles(server.DataFolder, "*.sqlite")
                .FirstOrDefault(f => Path.GetFileNameWithoutExtension(f).Equals(name, StringComparison.OrdinalIgnoreCase));
            return existing ?? Path.Combine(server.DataFolder, name + ".sqlite");
        }

        public void Use(string name, TdsWriter writer)
        {
            string file = CatalogFile(name);
            if (!File.Exists(file) && !name.Equals("master", StringComparison.OrdinalIgnoreCase))
                throw new SqlError(911, "Database '" + name + "' does not exist. Make sure that the name is entered correctly.");
            if (tranCount > 0) throw new SqlError(226, "USE statement not allowed within multi-statement transaction.");
            string old = Catalog;
            db?.Dispose();
            db = new SqliteConnection("Data Source=" + file + ";Version=3");
            db.Open();
            Run("PRAGMA busy_timeout = 10000; CREATE TABLE IF NOT EXISTS main.__identity (tbl TEXT COLLATE NOCASE, col TEXT COLLATE NOCASE, type TEXT, PRIMARY KEY (tbl, col))");
            Catalog = Path.GetFileNameWithoutExtension(file);
            loginCatalog = loginCatalog ?? Catalog;
            columns.Clear();
            tempIdentity.Clear();
            if (writer != null && old != null)
            {
                writer.EnvChange(1, Catalog, old);
                writer.Message(false, 5701, 0, "Changed database context to '" + Catalog + "'.");
            }
        }

        /// <summary>The client reused the connection from its pool: back to the login's catalog, no open transaction, no #temp tables.</summary>
        public void Reset(bool rollback, TdsWriter writer)
        {
            if (tranCount > 0 && rollback) { Run("ROLLBACK"); tranCount = 0; }
            if (!Catalog.Equals(loginCatalog, StringComparison.OrdinalIgnoreCase) && tranCount == 0) Use(loginCatalog, null);
            var temps = new List<string>();
            using (var cmd = new SqliteCommand("SELECT name FROM sqlite_temp_master WHERE type = 'table' AND name NOT LIKE 'sqlite%'", db))
            using (var r = cmd.ExecuteReader()) while (r.Read()) temps.Add(r.GetString(0));
            foreach (var t in temps) Try("DROP TABLE temp.\"" + t.Replace("\"", "\"\"") + "\"");
            tempIdentity.Clear();
            noCount = false;
            identity = null;
        }

        public void Dispose()
        {
            try { if (tranCount > 0) Run("ROLLBACK"); } catch (Exception) { }
            db?.Dispose();
        }

        // ---- batches ----

        /// <summary>Runs a batch and writes its results; errors end the batch and go to the client.</summary>
        public void Batch(string sql, List<Param> ps, TdsWriter writer, string paramDecl = null)
        {
            w = writer;
            rpc = ps != null;
            vars = new Dictionary<string, Var>();
            scopeIdentity = null;
            var declared = new Dictionary<string, SqlType>();
            if (paramDecl != null)
                foreach (var d in TSql.SplitCommas(TSql.Lex(paramDecl)).Where(d => d.Count > 1))
                    declared[d[0].Text.ToLowerInvariant()] = SqlType.Parse(string.Concat(d.Skip(1).TakeWhile(x => !x.Is("OUTPUT") && !x.Is("OUT")).Select(x => x.Text)));
            foreach (var p in ps ?? new List<Param>())
                vars[p.Name.ToLowerInvariant()] = new Var { Type = declared.TryGetValue(p.Name.ToLowerInvariant(), out var t) && t != null ? t : p.Type, Value = p.Value };
            SqlError error = null;
            try
            {
                var toks = TSql.Lex(sql);
                for (int i = 0; i < toks.Count;)
                {
                    var s = TSql.Parse(toks, ref i);
                    if (s != null) Exec(s);
                }
            }
            catch (Signal) { }
            catch (SqlError e) { error = e; }
            catch (SqliteException e) { error = Map(e); }
            catch (Exception e) when (e is InvalidCastException || e is FormatException || e is OverflowException || e is ArgumentException)
            { error = new SqlError(8114, "Error converting data type: " + e.Message); }
            finally
            {
                foreach (var tv in tableVars) Try("DROP TABLE IF EXISTS temp.\"" + tv + "\"");
                tableVars.Clear();
            }
            if (error != null) w.Message(true, error.Number, error.Class, error.Message);
            if (rpc)
            {
                w.ReturnStatus(error == null ? 0 : -6);
                ushort ordinal = 0;
                foreach (var p in ps)
                {
                    if (p.Output) { var v = vars[p.Name.ToLowerInvariant()]; w.ReturnValue(ordinal, p.Name, v.Type, v.Type.Convert(v.Value)); }
                    ordinal++;
                }
            }
            w.Done(error == null ? (ushort)0 : TdsWriter.DoneError, 0, 0, rpc ? (byte)0xFE : (byte)0xFD);
        }

        private static SqlError Map(SqliteException e)
        {
            string m = e.Message.Contains("\n") ? e.Message.Substring(e.Message.IndexOf('\n') + 1).Trim() : e.Message;
            var num = Regex.Match(m, @"^#(\d+)#(.*)$", RegexOptions.Singleline);
            if (num.Success) return new SqlError(int.Parse(num.Groups[1].Value), num.Groups[2].Value);
            Match x;
            if ((x = Regex.Match(m, @"no such table: (?:main\.|temp\.)?(.+)")).Success) return new SqlError(208, "Invalid object name '" + x.Groups[1].Value + "'.");
            if ((x = Regex.Match(m, @"no such column: (.+)")).Success) return new SqlError(207, "Invalid column name '" + x.Groups[1].Value.Split('.').Last() + "'.");
            if ((x = Regex.Match(m, "near \"(.*)\": syntax error")).Success) return new SqlError(102, "Incorrect syntax near '" + x.Groups[1].Value + "'.");
            if ((x = Regex.Match(m, @"UNIQUE constraint failed: (\w+)\.(.+)")).Success) return new SqlError(2627, "Violation of PRIMARY KEY or UNIQUE KEY constraint. Cannot insert duplicate key in object 'dbo." + x.Groups[1].Value + "'.", 14);
            if ((x = Regex.Match(m, @"NOT NULL constraint failed: (\w+)\.(.+)")).Success) return new SqlError(515, "Cannot insert the value NULL into column '" + x.Groups[2].Value + "', table 'dbo." + x.Groups[1].Value + "'; column does not allow nulls. INSERT fails.");
            if (m.Contains("already exists")) return new SqlError(2714, "There is already an object named '" + Regex.Match(m, "(\\w+)\"? already exists").Groups[1].Value + "' in the database.");
            if (m.StartsWith("no such function")) return new SqlError(195, "'" + m.Substring(18) + "' is not a recognized built-in function name.");
            if (m.Contains("CHECK constraint failed")) return new SqlError(547, "The statement conflicted with the CHECK constraint. " + m);
            if (m.Contains("FOREIGN KEY constraint failed")) return new SqlError(547, "The statement conflicted with the FOREIGN KEY constraint.");
            if (m.Contains("locked") || m.Contains("busy")) return new SqlError(1205, "Transaction was deadlocked on lock resources with another process: " + m, 13);
            return new SqlError(50000, m);
        }

        private void Exec(Stmt s)
        {
            switch (s.Kind)
            {
                case "BLOCK": foreach (var x in s.Body) Exec(x); return;
                case "TRY":
                    try { foreach (var x in s.Body) Exec(x); }
                    catch (SqlError) { if (s.Else != null) Exec(s.Else); }
                    catch (SqliteException) { if (s.Else != null) Exec(s.Else); }
                    return;
                case "IF":
                    if (Condition(s.Toks)) { if (s.Then != null) Exec(s.Then); }
                    else if (s.Else != null) Exec(s.Else);
                    return;
                case "WHILE":
                    for (int guard = 0; Condition(s.Toks); guard++)
                    {
                        if (guard > 1000000) throw new SqlError(50000, "WHILE loop ran too long.");
                        try { Exec(s.Then); }
                        catch (Signal g) when (g.Kind != "RETURN") { if (g.Kind == "BREAK") break; }
                    }
                    return;
            }
            Simple(s.Toks);
        }

        private bool Condition(List<Tok> cond)
        {
            var q = new List<Tok>(TSql.Lex("SELECT CASE WHEN"));
            q.AddRange(cond);
            q.AddRange(TSql.Lex("THEN 1 ELSE 0 END"));
            return Convert.ToInt64(Scalar(q)) == 1;
        }

        private void Simple(List<Tok> t)
        {
            var f = t[0];
            string w0 = f.Kind == K.Word ? f.Text.ToUpperInvariant() : f.IsOp("(") ? "SELECT" : "";
            switch (w0)
            {
                case "SELECT": case "WITH": Select(t); return;
                case "INSERT": case "UPDATE": case "DELETE": Dml(t); return;
                case "CREATE": Create(t); return;
                case "ALTER": Alter(t); return;
                case "DROP": Drop(t); return;
                case "TRUNCATE":
                    Run("DELETE FROM " + Name(t[2]).Sql() + "; DELETE FROM sqlite_sequence WHERE name = '" + Name(t[2]).Text.Replace("'", "''") + "'");
                    return;
                case "DECLARE": Declare(t); return;
                case "SET": Set(t); return;
                case "USE": Use(t[1].Text, w); return;
                case "PRINT": w.Message(false, 0, 0, Convert.ToString(Scalar(Prefix("SELECT", t.Skip(1)))) ?? ""); return;
                case "RETURN": throw new Signal("RETURN");
                case "BREAK": case "CONTINUE": throw new Signal(w0);
                case "GO": return;
                case "BEGIN": BeginTran(w); return;
                case "COMMIT": CommitTran(w, false); return;
                case "ROLLBACK":
                    if (t.Count > 2 && t[2].IsId && !t[2].Is("TRANSACTION") && !t[2].Is("TRAN")) { Run("ROLLBACK TO \"" + t[2].Text + "\""); return; }
                    RollbackTran(w); return;
                case "SAVE": Run("SAVEPOINT \"" + t.Last().Text + "\""); return;
                case "RAISERROR": case "THROW":
                {
                    var args = TSql.SplitCommas(t.GetRange(f.Is("THROW") ? 1 : 2, t.Count - (f.Is("THROW") ? 1 : 3)));
                    var msg = Scalar(Prefix("SELECT", args[f.Is("THROW") ? 1 : 0]));
                    int sev = f.Is("THROW") ? 16 : Convert.ToInt32(Scalar(Prefix("SELECT", args[1])));
                    int num = f.Is("THROW") ? Convert.ToInt32(Scalar(Prefix("SELECT", args[0]))) : 50000;
                    foreach (var a in f.Is("THROW") ? args.Take(0) : args.Skip(3))
                        msg = new Regex("%[sdi]").Replace(Convert.ToString(msg), Convert.ToString(Scalar(Prefix("SELECT", a))), 1);
                    if (sev <= 10) { w.Message(false, num, (byte)sev, Convert.ToString(msg)); return; }
                    throw new SqlError(num, Convert.ToString(msg), (byte)Math.Min(sev, 25));
                }
                case "EXEC": case "EXECUTE": ExecProc(t); return;
            }
            throw new SqlError(102, "Incorrect syntax near '" + f.Text + "'.");
        }

        private static List<Tok> Prefix(string sql, IEnumerable<Tok> rest)
        {
            var r = TSql.Lex(sql);
            r.AddRange(rest);
            return r;
        }

        // ---- queries ----

        private void Select(List<Tok> t)
        {
            int depth = 0;
            for (int i = 1; i < t.Count; i++)
            {
                if (t[i].IsOp("(")) depth++;
                else if (t[i].IsOp(")")) depth--;
                else if (depth == 0 && t[i].Is("INTO") && t[0].Is("SELECT")) { SelectInto(t, i); return; }
            }
            int first = t[0].Is("SELECT") && t.Count > 2 ? (t[1].Is("DISTINCT") || t[1].Is("ALL") ? 2 : 1) : -1;
            if (first > 0 && first + 1 < t.Count && t[first].Kind == K.Var && t[first + 1].IsOp("=")) { AssignSelect(t, first); return; }
            var result = Query(t);
            if (fmtOnly) result.Item2.Clear();
            w.Columns(result.Item1);
            foreach (var row in result.Item2) w.Row(result.Item1, row);
            rowCount = result.Item2.Count;
            w.Done((ushort)(TdsWriter.DoneMore | (noCount ? 0 : TdsWriter.DoneCount)), TdsWriter.CmdSelect, rowCount, rpc ? (byte)0xFF : (byte)0xFD);
        }

        /// <summary>Runs a query; returns its columns (T-SQL types) and rows (values of those types).</summary>
        private Tuple<List<Column>, List<object[]>> Query(List<Tok> t)
        {
            var rw = new Rewriter(this);
            var q = rw.Rewrite(t);
            var items = Rewriter.Items(q);
            var cols = new List<Column>();
            var rows = new List<object[]>();
            using (var cmd = Command(q, rw))
            using (var r = cmd.ExecuteReader())
            {
                int n = r.FieldCount;
                var decl = new SqlType[n];
                DataTable schema = null;
                // SQLite declares a compound query's column as one branch's (the first; a derived table's, the last)
                bool compound = q.Any(x => x.Is("UNION") || x.Is("EXCEPT") || x.Is("INTERSECT"));
                for (int i = 0; i < n; i++)
                {
                    string d = r.GetDataTypeName(i);
                    if (d == "INTEGER")
                    {
                        decl[i] = SqlType.Int;
                        if (Scalar("SELECT count(*) FROM main.__identity WHERE type <> 'int'") is long k && k > 0 || tempIdentity.Count > 0)
                        {
                            schema = schema ?? r.GetSchemaTable();
                            decl[i] = IdentityType(schema.Rows[i]["BaseTableName"] as string, schema.Rows[i]["BaseColumnName"] as string) ?? SqlType.Int;
                        }
                    }
                    else decl[i] = SqlType.Parse(d);
                    var item = items != null && items.Count == n ? items[i] : null;
                    if (item != null && (decl[i] == null || compound)) decl[i] = rw.ItemType(q, i) ?? decl[i];
                    // a "*" list: a computed column takes its type from the derived table (or table) that names it
                    if (items == null && decl[i] == null) decl[i] = rw.ColumnType(null, r.GetName(i));
                    bool isColumn = item == null || item.Name != null || !string.IsNullOrEmpty(d);
                    cols.Add(new Column { Name = isColumn ? r.GetName(i) : "", Type = decl[i] });
                }
                while (r.Read())
                {
                    var row = new object[n];
                    for (int i = 0; i < n; i++) row[i] = r.IsDBNull(i) ? null : r.GetValue(i);
                    rows.Add(row);
                }
            }
            for (int i = 0; i < cols.Count; i++)
            {
                var c = cols[i];
                if (c.Type == null)
                {
                    var vals = rows.Select(x => x[i]).Where(v => v != null).ToList();
                    c.Type = vals.Count == 0 ? SqlType.Int
                        : vals.All(v => v is long) ? (vals.All(v => (long)v >= int.MinValue && (long)v <= int.MaxValue) ? SqlType.Int : SqlType.BigInt)
                        : vals.All(v => v is long || v is double) ? SqlType.Float
                        : vals.All(v => v is byte[]) ? SqlType.VarBinary
                        : vals.All(v => v is DateTime) ? SqlType.DateTime : SqlType.NVarChar;
                }
                foreach (var row in rows) row[i] = c.Type.Convert(row[i]);
                c.Type = c.Type.FitTo(rows.Select(x => x[i]));
            }
            return Tuple.Create(cols, rows);
        }

        private void AssignSelect(List<Tok> t, int first)
        {
            var body = t.Take(first).ToList();
            var targets = new List<string>();
            int e = first, d = 0;
            for (; e < t.Count; e++)
            {
                if (t[e].IsOp("(")) d++;
                else if (t[e].IsOp(")")) d--;
                else if (d == 0 && (t[e].Is("FROM") || t[e].Is("WHERE") || t[e].Is("ORDER") || t[e].Is("GROUP"))) break;
            }
            foreach (var item in TSql.SplitCommas(t.GetRange(first, e - first)))
            {
                targets.Add(item[0].Text.ToLowerInvariant());
                if (body.Count > first) body.Add(new Tok(K.Op, ","));
                body.AddRange(item.Skip(2));
            }
            body.AddRange(t.Skip(e));
            var result = Query(body);
            foreach (var row in result.Item2)
                for (int i = 0; i < targets.Count; i++) SetVar(targets[i], row[i]);
            rowCount = result.Item2.Count;
        }

        private void SelectInto(List<Tok> t, int into)
        {
            var target = Name(t[into + 1]);
            var q = t.Take(into).Concat(t.Skip(into + 2)).ToList();
            var result = Query(q);
            bool temp = target.Text.StartsWith("#");
            Run("CREATE " + (temp ? "TEMP " : "") + "TABLE " + target.Sql() + " (" + string.Join(", ", result.Item1.Select(c => "\"" + c.Name + "\" " + c.Type.Declared + (c.Type.IsString ? " COLLATE NOCASE" : ""))) + ")");
            string insert = "INSERT INTO " + target.Sql() + " VALUES (" + string.Join(", ", result.Item1.Select((c, i) => "@c" + i)) + ")";
            foreach (var row in result.Item2)
                using (var cmd = new SqliteCommand(insert, db))
                {
                    for (int i = 0; i < row.Length; i++) cmd.Parameters.AddWithValue("@c" + i, SqlType.ToStore(row[i]));
                    cmd.ExecuteNonQuery();
                }
            columns.Clear();
            rowCount = result.Item2.Count;
            w.Done((ushort)(TdsWriter.DoneMore | (noCount ? 0 : TdsWriter.DoneCount)), TdsWriter.CmdInsert, rowCount, rpc ? (byte)0xFF : (byte)0xFD);
        }

        private void Dml(List<Tok> t)
        {
            t = new List<Tok>(t);
            var f = t[0];
            if (f.Is("INSERT") && !t[1].Is("INTO")) t.Insert(1, new Tok(K.Word, "INTO"));
            if (f.Is("DELETE") && !t[1].Is("FROM")) t.Insert(1, new Tok(K.Word, "FROM"));
            if (t.Any(x => x.Is("OUTPUT"))) throw new SqlError(50000, "The OUTPUT clause is not supported by the SQL Server stand-in.");
            var rw = new Rewriter(this);
            var q = rw.Rewrite(t);
            if (f.Is("UPDATE"))
            {
                // T-SQL allows "SET alias.column = ..."; SQLite takes the bare column
                for (int i = q.FindIndex(x => x.Is("SET")), d = 0; i > 0 && i + 4 < q.Count; i++)
                {
                    if (q[i].IsOp("(")) d++;
                    else if (q[i].IsOp(")")) d--;
                    else if (d == 0 && (q[i].Is("FROM") || q[i].Is("WHERE"))) break;
                    if (d == 0 && (q[i].Is("SET") || q[i].IsOp(",")) && q[i + 2].IsOp(".") && q[i + 4].IsOp("=")) q.RemoveRange(i + 1, 2);
                }
            }
            var table = q[2];
            if (fmtOnly) return;
            if (f.Is("INSERT")) InsertDates(q, table.Text);
            long n;
            using (var cmd = Command(q, rw)) n = cmd.ExecuteNonQuery();
            if (f.Is("INSERT") && n > 0 && IdentityType(table.Text, null) != null)
                identity = scopeIdentity = (long)Scalar("SELECT last_insert_rowid()");
            rowCount = n;
            ushort cmdCode = f.Is("INSERT") ? TdsWriter.CmdInsert : f.Is("UPDATE") ? TdsWriter.CmdUpdate : TdsWriter.CmdDelete;
            w.Done((ushort)(TdsWriter.DoneMore | (noCount ? 0 : TdsWriter.DoneCount)), cmdCode, n, rpc ? (byte)0xFF : (byte)0xFD);
        }

        /// <summary>String literals inserted into date columns are stored in the date form.</summary>
        private void InsertDates(List<Tok> q, string table)
        {
            var types = Columns(table);
            int values = q.FindIndex(x => x.Is("VALUES"));
            if (types == null || values < 0) return;
            var names = q[3].IsOp("(") ? q.GetRange(4, TSql.Close(q, 3) - 4).Where(x => x.IsId).Select(x => x.Text).ToList() : types.Keys.ToList();
            for (int i = values + 1; i < q.Count && q[i].IsOp("(");)
            {
                int close = TSql.Close(q, i), at = i + 1, col = 0;
                foreach (var v in TSql.SplitCommas(q.GetRange(i + 1, close - i - 1)))
                {
                    if (v.Count == 1 && v[0].Kind == K.Str && col < names.Count && types.TryGetValue(names[col], out var ty) && ty != null && ty.IsDate)
                        q[at] = Rewriter.DateLiteral(v[0]);
                    at += v.Count + 1;
                    col++;
                }
                i = close + 1;
                if (i < q.Count && q[i].IsOp(",")) i++;
                else break;
            }
        }

        // ---- SQLite commands ----

        private SqliteCommand Command(List<Tok> q, Rewriter rw)
        {
            foreach (var v in rw.Views) RefreshView(v);
            var cmd = new SqliteCommand(TSql.Text(q), db);
            foreach (var name in q.Where(x => x.Kind == K.Var).Select(x => x.Text.ToLowerInvariant()).Distinct())
                cmd.Parameters.AddWithValue(name, SqlType.ToStore(VarValue(name)));
            return cmd;
        }

        private object VarValue(string name)
        {
            switch (name)
            {
                case "@__identity": return identity;
                case "@__scope_identity": return scopeIdentity;
                case "@__rowcount": return rowCount;
                case "@__trancount": return (long)tranCount;
                case "@__spid": return (long)(51 + GetHashCode() % 1000);
                case "@__version": return "Microsoft SQL Server 2012 - 11.0 (SQL Server stand-in over SQLite " + db.ServerVersion + ")";
            }
            if (vars.TryGetValue(name, out Var v)) return v.Value;
            throw new SqlError(137, "Must declare the scalar variable \"" + name + "\".");
        }

        public SqlType VarType(string name)
        {
            name = name.ToLowerInvariant();
            if (name == "@__identity" || name == "@__scope_identity") return SqlType.Identity;
            if (name.StartsWith("@__")) return name == "@__version" ? SqlType.NVarChar : SqlType.Int;
            return vars.TryGetValue(name, out Var v) ? v.Type : null;
        }

        private void SetVar(string name, object value)
        {
            if (!vars.TryGetValue(name, out Var v)) throw new SqlError(137, "Must declare the scalar variable \"" + name + "\".");
            v.Value = v.Type.Convert(value);
        }

        public bool IsTableVar(string name) => tableVars.Contains(name.ToLowerInvariant());

        private object Scalar(List<Tok> q)
        {
            var rw = new Rewriter(this);
            var s = rw.Rewrite(q);
            using (var cmd = Command(s, rw))
            {
                var v = cmd.ExecuteScalar();
                return v is DBNull ? null : v;
            }
        }

        private object Scalar(string sql)
        {
            using (var cmd = new SqliteCommand(sql, db)) { var v = cmd.ExecuteScalar(); return v is DBNull ? null : v; }
        }

        private void Run(string sql)
        {
            using (var cmd = new SqliteCommand(sql, db)) cmd.ExecuteNonQuery();
        }

        private void Try(string sql) { try { Run(sql); } catch (SqliteException) { } }

        /// <summary>Declared T-SQL types of a table's (or view's) columns.</summary>
        public Dictionary<string, SqlType> Columns(string table)
        {
            if (columns.TryGetValue(table, out var c)) return c;
            c = new Dictionary<string, SqlType>(StringComparer.OrdinalIgnoreCase);
            using (var cmd = new SqliteCommand("SELECT name, type FROM pragma_table_xinfo(@t) WHERE hidden <> 1", db))
            {
                cmd.Parameters.AddWithValue("@t", table);
                using (var r = cmd.ExecuteReader())
                    while (r.Read())
                    {
                        string type = r.GetString(1);
                        c[r.GetString(0)] = type == "INTEGER" ? IdentityType(table, r.GetString(0)) ?? SqlType.Int : SqlType.Parse(type);
                    }
            }
            return columns[table] = c.Count == 0 ? null : c;
        }

        /// <summary>Type of the identity column (of the given column, or of any column when null); null when there is none.</summary>
        private SqlType IdentityType(string table, string column)
        {
            if (table == null) return null;
            if (table.StartsWith("#") || table.StartsWith("@"))
                return tempIdentity.TryGetValue(table + "." + column, out var tt) ? tt : column == null ? tempIdentity.Where(p => p.Key.StartsWith(table + ".")).Select(p => p.Value).FirstOrDefault() : null;
            using (var cmd = new SqliteCommand("SELECT type FROM main.__identity WHERE tbl = @t AND (@c IS NULL OR col = @c)", db))
            {
                cmd.Parameters.AddWithValue("@t", table);
                cmd.Parameters.AddWithValue("@c", (object)column ?? DBNull.Value);
                return SqlType.Parse(cmd.ExecuteScalar() as string);
            }
        }

        // ---- variables ----

        private void Declare(List<Tok> t)
        {
            foreach (var d in TSql.SplitCommas(t.Skip(1).ToList()))
            {
                string name = d[0].Text.ToLowerInvariant();
                int k = d[1].Is("AS") ? 2 : 1;
                if (d[k].Is("TABLE"))
                {
                    tableVars.Add(name);
                    columns.Clear();
                    CreateTable(new Tok(K.Name, name), d.Skip(k + 1).ToList(), true);
                    continue;
                }
                int eq = d.FindIndex(x => x.IsOp("="));
                var type = SqlType.Parse(string.Concat(d.Skip(k).Take((eq < 0 ? d.Count : eq) - k).Select(x => x.Text)))
                           ?? throw new SqlError(2715, "Column, parameter, or variable: Cannot find data type " + d[k].Text + ".");
                vars[name] = new Var { Type = type };
                if (eq > 0) SetVar(name, Scalar(Prefix("SELECT", d.Skip(eq + 1))));
            }
        }

        private void Set(List<Tok> t)
        {
            if (t[1].Kind == K.Var)
            {
                string name = t[1].Text.ToLowerInvariant();
                var expr = t.Skip(3).ToList();
                if (t[2].IsOp("+=") || t[2].IsOp("-="))
                    expr = new List<Tok> { new Tok(K.Var, name), new Tok(K.Op, t[2].Text.Substring(0, 1)), new Tok(K.Op, "(") }.Concat(expr).Concat(new[] { new Tok(K.Op, ")") }).ToList();
                SetVar(name, Scalar(Prefix("SELECT", expr)));
                return;
            }
            if (t[1].Is("NOCOUNT")) noCount = t[2].Is("ON");
            if (t[1].Is("FMTONLY")) fmtOnly = t[2].Is("ON");
            // other SET options (ANSI_NULLS, QUOTED_IDENTIFIER, IDENTITY_INSERT, XACT_ABORT, ...) change nothing here
        }

        private void ExecProc(List<Tok> t)
        {
            if (t.Count > 1 && t[1].IsOp("("))
            {
                Nested(Convert.ToString(Scalar(Prefix("SELECT", t.Skip(1)))), null);
                return;
            }
            var proc = t.Count > 1 ? t[1] : null;
            int start = t.Count > 2 && t[2].IsOp("=") ? 3 : 1;
            if (proc != null && proc.Text.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
            {
                var args = TSql.SplitCommas(t.Skip(2).ToList());
                string sql = Convert.ToString(Scalar(Prefix("SELECT", args[0])));
                var ps = new List<Param>();
                string decl = args.Count > 1 ? Convert.ToString(Scalar(Prefix("SELECT", args[1]))) : null;
                foreach (var a in args.Skip(2))
                    ps.Add(new Param { Name = a[0].Text, Value = Scalar(Prefix("SELECT", a.Skip(2))) });
                Nested(sql, ps, decl);
                return;
            }
            throw new SqlError(2812, "Could not find stored procedure '" + (proc?.Text ?? "") + "'.");
        }

        /// <summary>Runs dynamic SQL in its own variable scope, writing into the same reply.</summary>
        private void Nested(string sql, List<Param> ps, string decl = null)
        {
            var saved = vars;
            vars = new Dictionary<string, Var>();
            var declared = decl == null ? new Dictionary<string, SqlType>() : TSql.SplitCommas(TSql.Lex(decl)).Where(d => d.Count > 1)
                .ToDictionary(d => d[0].Text.ToLowerInvariant(), d => SqlType.Parse(string.Concat(d.Skip(1).Select(x => x.Text))));
            foreach (var p in ps ?? new List<Param>())
                vars[p.Name.ToLowerInvariant()] = new Var { Type = declared.TryGetValue(p.Name.ToLowerInvariant(), out var dt) ? dt : SqlType.NVarChar, Value = p.Value };
            try
            {
                var toks = TSql.Lex(sql);
                for (int i = 0; i < toks.Count;) { var s = TSql.Parse(toks, ref i); if (s != null) Exec(s); }
            }
            catch (Signal g) when (g.Kind == "RETURN") { }
            finally { vars = saved; }
        }

        // ---- transactions ----

        public void BeginTran(TdsWriter writer)
        {
            if (tranCount++ > 0) return;
            Run("BEGIN IMMEDIATE");
            tranId = System.Threading.Interlocked.Increment(ref nextTran);
            writer.EnvChange(8, BitConverter.GetBytes(tranId), new byte[0]);
        }

        public void CommitTran(TdsWriter writer, bool all)
        {
            if (tranCount == 0) throw new SqlError(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            tranCount = all ? 0 : tranCount - 1;
            if (tranCount > 0) return;
            Run("COMMIT");
            writer.EnvChange(9, new byte[0], BitConverter.GetBytes(tranId));
        }

        public void RollbackTran(TdsWriter writer)
        {
            if (tranCount == 0) throw new SqlError(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            tranCount = 0;
            Run("ROLLBACK");
            writer.EnvChange(10, new byte[0], BitConverter.GetBytes(tranId));
        }

        // ---- DDL ----

        private Tok Name(Tok t) => t.Kind == K.Word && t.Text.StartsWith("#") || t.Kind == K.Var ? new Tok(K.Name, t.Text.ToLowerInvariant().StartsWith("@") ? t.Text.ToLowerInvariant() : t.Text) : new Tok(K.Name, t.Text);

        /// <summary>Reads a (possibly multi-part) object name at t[i]; i ends after it.</summary>
        private Tok ObjectName(List<Tok> t, ref int i)
        {
            Tok last = t[i++];
            while (i < t.Count && t[i].IsOp("."))
                if (++i < t.Count && t[i].IsId) last = t[i++];
            return Name(last);
        }

        private void Create(List<Tok> t)
        {
            int i = 1;
            bool unique = false;
            while (i < t.Count && (t[i].Is("UNIQUE") || t[i].Is("CLUSTERED") || t[i].Is("NONCLUSTERED"))) { unique |= t[i].Is("UNIQUE"); i++; }
            string what = t[i++].Text.ToUpperInvariant();
            if (what == "DATABASE")
            {
                string file = CatalogFile(t[i].Text);
                if (File.Exists(file)) throw new SqlError(1801, "Database '" + t[i].Text + "' already exists. Choose a different database name.");
                using (var c = new SqliteConnection("Data Source=" + file + ";Version=3")) { c.Open(); }
                return;
            }
            var name = ObjectName(t, ref i);
            columns.Clear();
            switch (what)
            {
                case "TABLE": CreateTable(name, t.Skip(i).ToList(), name.Text.StartsWith("#")); return;
                case "VIEW":
                {
                    int asAt = t.FindIndex(i, x => x.Is("AS"));
                    Run("CREATE VIEW " + name.Sql() + " AS " + TSql.Text(new Rewriter(this).Rewrite(t.Skip(asAt + 1).ToList())));
                    return;
                }
                case "INDEX":
                {
                    if (t[i].Is("ON")) i++;
                    var table = ObjectName(t, ref i);
                    int open = t.FindIndex(i, x => x.IsOp("("));
                    int close = TSql.Close(t, open);
                    string sql = "CREATE " + (unique ? "UNIQUE " : "") + "INDEX " + name.Sql() + " ON " + table.Sql() + " " + TSql.Text(t.GetRange(open, close - open + 1));
                    int where = t.FindIndex(close, x => x.Is("WHERE"));
                    if (where > 0) sql += " " + TSql.Text(new Rewriter(this).Rewrite(t.Skip(where).TakeWhile(x => !x.Is("WITH") && !x.Is("ON")).ToList()));
                    Run(sql);
                    return;
                }
                case "STATISTICS": case "SCHEMA": case "USER": case "LOGIN": case "ROLE": return;
            }
            throw new SqlError(50000, "CREATE " + what + " is not supported by the SQL Server stand-in.");
        }

        private static readonly HashSet<string> ColumnWords = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "NOT", "NULL", "PRIMARY", "UNIQUE", "CONSTRAINT", "CHECK", "REFERENCES", "COLLATE", "IDENTITY", "FOREIGN", "DEFAULT", "ROWGUIDCOL", "SPARSE", "WITH", "ON", "CLUSTERED", "NONCLUSTERED" };

        /// <summary>One column definition in SQLite terms; identity is set when the column has IDENTITY.</summary>
        private string ColumnDef(List<Tok> el, string table, out bool pk, out SqlType identity, out long seed)
        {
            pk = false; identity = null; seed = 1;
            var name = new Tok(K.Name, el[0].Text);
            int k = 1;
            if (k < el.Count && el[k].Is("AS"))
            {
                // a computed column AS (CAST(expr AS type)) is declared with that type (as SQL Server infers it) over expr
                var expr = el.Skip(k + 1).TakeWhile(x => !x.Is("PERSISTED")).ToList();
                int cast = expr.Count > 3 && expr[0].IsOp("(") && expr[1].Is("CAST") ? expr.FindLastIndex(x => x.Is("AS")) : -1;
                if (cast < 0)
                    return name.Sql() + " GENERATED ALWAYS AS " + TSql.Text(new Rewriter(this).Rewrite(expr));
                return name.Sql() + " " + string.Concat(expr.Skip(cast + 1).Take(expr.Count - cast - 3).Select(x => x.Text)) +
                    " GENERATED ALWAYS AS (" + TSql.Text(new Rewriter(this).Rewrite(expr.Skip(3).Take(cast - 3).ToList())) + ")";
            }
            int typeEnd = k + 1;
            if (typeEnd < el.Count && el[typeEnd].IsOp("(")) typeEnd = TSql.Close(el, typeEnd) + 1;
            var type = SqlType.Parse(string.Concat(el.Skip(k).Take(typeEnd - k).Select(x => x.Text)))
                       ?? throw new SqlError(2715, "Column, parameter, or variable #" + el[0].Text + ": Cannot find data type " + el[k].Text + ".");
            // rowversion: a new 8-byte value on insert (here) and on every update (trigger made by CreateTable)
            string def = type.Name == "timestamp" ? " DEFAULT (randomblob(8))" : "", collate = type.IsString || type.Name == "uniqueidentifier" ? " COLLATE NOCASE" : "";
            for (k = typeEnd; k < el.Count; k++)
            {
                var x = el[k];
                if (x.Is("IDENTITY"))
                {
                    identity = type;
                    if (k + 1 < el.Count && el[k + 1].IsOp("(")) { seed = long.Parse(el[k + 2].Text.TrimStart('+')); k = TSql.Close(el, k + 1); }
                }
                else if (x.Is("NOT") && k + 1 < el.Count && el[k + 1].Is("NULL")) { def += " NOT NULL"; k++; }
                else if (x.Is("NOT") && k + 2 < el.Count && el[k + 1].Is("FOR")) k += 2;
                else if (x.Is("PRIMARY")) { pk = true; k++; }
                else if (x.Is("UNIQUE")) def += " UNIQUE";
                else if (x.Is("CONSTRAINT")) k++;
                else if (x.Is("COLLATE")) { collate = " COLLATE " + (el[k + 1].Text.IndexOf("_CS_", StringComparison.OrdinalIgnoreCase) >= 0 ? "BINARY" : "NOCASE"); k++; }
                else if (x.Is("DEFAULT") || x.Is("CHECK"))
                {
                    int e = k + 1;
                    if (el[e].IsOp("(")) e = TSql.Close(el, e) + 1;
                    else while (e < el.Count && !(el[e].Kind == K.Word && ColumnWords.Contains(el[e].Text))) e++;
                    def += " " + x.Text.ToUpperInvariant() + " (" + TSql.Text(new Rewriter(this).Rewrite(el.GetRange(k + 1, e - k - 1))) + ")";
                    k = e - 1;
                }
                else if (x.Is("REFERENCES"))
                {
                    int at = k + 1;
                    def += " REFERENCES " + ObjectName(el, ref at).Sql();
                    if (at < el.Count && el[at].IsOp("(")) { int c = TSql.Close(el, at); def += " " + TSql.Text(el.GetRange(at, c - at + 1)); at = c + 1; }
                    k = at - 1;
                }
                else if (x.Is("WITH") && k + 1 < el.Count && el[k + 1].IsOp("(")) k = TSql.Close(el, k + 1);
            }
            if (identity != null) return name.Sql() + " INTEGER PRIMARY KEY AUTOINCREMENT" + def.Replace(" UNIQUE", "");
            return name.Sql() + " " + type.Declared + collate + def + (pk ? " PRIMARY KEY" : "");
        }

        private void CreateTable(Tok name, List<Tok> body, bool temp)
        {
            int open = body.FindIndex(x => x.IsOp("("));
            var elements = TSql.SplitCommas(body.GetRange(open + 1, TSql.Close(body, open) - open - 1));
            var defs = new List<string>();
            string identityCol = null;
            SqlType identityType = null;
            long seed = 1;
            List<string> tablePk = null;
            string pkConstraint = null;
            foreach (var el in elements.Where(e => e.Count > 0))
            {
                var head = el[0].Is("CONSTRAINT") ? el.Skip(2).ToList() : el;
                if (head[0].Kind == K.Word && new[] { "PRIMARY", "UNIQUE", "FOREIGN", "CHECK", "INDEX" }.Any(head[0].Is))
                {
                    if (head[0].Is("INDEX")) continue;
                    var keep = new List<Tok>();
                    for (int k = 0; k < head.Count; k++)
                    {
                        if (head[k].Is("CLUSTERED") || head[k].Is("NONCLUSTERED")) continue;
                        if (head[k].Is("WITH") && k + 1 < head.Count && head[k + 1].IsOp("(")) { k = TSql.Close(head, k + 1); continue; }
                        if (head[k].Is("ON") && !(k > 0 && head[k - 1].IsOp(")") && k + 1 < head.Count && (head[k + 1].Is("DELETE") || head[k + 1].Is("UPDATE")))) { k++; continue; }
                        keep.Add(head[k]);
                    }
                    string sql = TSql.Text(new Rewriter(this).Rewrite(keep));
                    if (head[0].Is("PRIMARY"))
                    {
                        int o = keep.FindIndex(x => x.IsOp("("));
                        tablePk = keep.GetRange(o + 1, TSql.Close(keep, o) - o - 1).Where(x => x.IsId && !x.Is("ASC") && !x.Is("DESC")).Select(x => x.Text).ToList();
                        pkConstraint = sql;
                        continue;
                    }
                    defs.Add(sql);
                    continue;
                }
                defs.Add(ColumnDef(el, name.Text, out bool pk, out SqlType idt, out long sd));
                if (idt != null) { identityCol = el[0].Text; identityType = idt; seed = sd; }
                if (pk && idt == null) tablePk = new List<string> { "-" };
            }
            if (pkConstraint != null)
            {
                bool onIdentity = tablePk.Count == 1 && tablePk[0].Equals(identityCol, StringComparison.OrdinalIgnoreCase);
                if (!onIdentity) defs.Add(identityCol != null ? "UNIQUE " + pkConstraint.Substring(pkConstraint.IndexOf('(')) : pkConstraint);
            }
            else if (identityCol != null && tablePk != null)
                for (int i = 0; i < defs.Count; i++) defs[i] = defs[i].EndsWith(" PRIMARY KEY") ? defs[i].Substring(0, defs[i].Length - 12) + " UNIQUE" : defs[i];
            Run("CREATE " + (temp ? "TEMP " : "") + "TABLE " + name.Sql() + " (" + string.Join(", ", defs) + ")");
            foreach (var ts in TableColumns(name.Text, temp).Where(c => Regex.IsMatch(c.Item2, "^\"(?:[^\"]|\"\")*\" ROWVERSION ")).Select(c => new Tok(K.Name, c.Item1).Sql()))
                Run("CREATE " + (temp ? "TEMP " : "") + "TRIGGER \"" + name.Text + "_" + ts.Trim('"') + "_version\" AFTER UPDATE ON " + name.Sql() + " WHEN NEW." + ts + " IS OLD." + ts +
                    " BEGIN UPDATE " + name.Sql() + " SET " + ts + " = randomblob(8) WHERE rowid = NEW.rowid; END");
            if (identityCol == null) return;
            if (temp) tempIdentity[name.Text + "." + identityCol] = identityType;
            else
                using (var cmd = new SqliteCommand("INSERT OR REPLACE INTO main.__identity VALUES (@t, @c, @y)", db))
                {
                    cmd.Parameters.AddWithValue("@t", name.Text); cmd.Parameters.AddWithValue("@c", identityCol); cmd.Parameters.AddWithValue("@y", identityType.ToString());
                    cmd.ExecuteNonQuery();
                }
            if (seed != 1) Run("INSERT INTO " + (temp ? "temp." : "") + "sqlite_sequence (name, seq) VALUES ('" + name.Text.Replace("'", "''") + "', " + (seed - 1) + ")");
        }

        private void Alter(List<Tok> t)
        {
            if (!t[1].Is("TABLE")) return; // ALTER DATABASE / INDEX ... REBUILD: nothing to do for SQLite
            int i = 2;
            var table = ObjectName(t, ref i);
            columns.Clear();
            if (i < t.Count && (t[i].Is("WITH") || t[i].Is("NOCHECK") && t[i + 1].Is("ADD"))) i++;
            if (i < t.Count && (t[i].Is("CHECK") || t[i].Is("NOCHECK"))) { if (!t[i + 1].Is("ADD")) return; i++; }
            string verb = t[i].Text.ToUpperInvariant();
            var rest = t.Skip(i + 1).ToList();
            if (verb == "ADD")
            {
                foreach (var el in TSql.SplitCommas(rest))
                {
                    if (el[0].Is("CONSTRAINT") || el[0].Is("PRIMARY") || el[0].Is("FOREIGN") || el[0].Is("CHECK") || el[0].Is("UNIQUE")) { AddConstraint(table, el); continue; }
                    if (el[0].Is("COLUMN")) el.RemoveAt(0);
                    string def = ColumnDef(el, table.Text, out bool pk, out SqlType idt, out long seed);
                    var dflt = Regex.Match(def, @" DEFAULT (\(.*\))");
                    bool constant = !dflt.Success || !Regex.IsMatch(dflt.Groups[1].Value, @"\w+ \(");
                    Run("ALTER TABLE " + table.Sql() + " ADD COLUMN " + (constant ? def : def.Replace(dflt.Value, "").Replace(" NOT NULL", "")));
                    if (!constant)
                    {
                        Run("UPDATE " + table.Sql() + " SET \"" + el[0].Text + "\" = " + dflt.Groups[1].Value);
                        PatchColumn(table.Text, el[0].Text, def);
                    }
                }
                return;
            }
            if (verb == "ALTER")
            {
                if (rest[0].Is("COLUMN")) rest.RemoveAt(0);
                string col = rest[0].Text;
                string old = TableColumns(table.Text).FirstOrDefault(c => c.Item1.Equals(col, StringComparison.OrdinalIgnoreCase))?.Item2
                             ?? throw new SqlError(4924, "ALTER TABLE ALTER COLUMN failed because column '" + col + "' does not exist in table '" + table.Text + "'.");
                string def = ColumnDef(rest, table.Text, out _, out _, out _);
                if (old.Contains(" AUTOINCREMENT")) def = old;
                var keep = Regex.Match(old, @" (DEFAULT \(.*\)|UNIQUE|PRIMARY KEY|REFERENCES .*)$");
                if (keep.Success && !def.Contains(keep.Groups[1].Value)) def += " " + keep.Groups[1].Value;
                PatchColumn(table.Text, col, def);
                return;
            }
            if (verb == "DROP")
            {
                foreach (var el in TSql.SplitCommas(rest))
                {
                    if (el[0].Is("COLUMN")) Run("ALTER TABLE " + table.Sql() + " DROP COLUMN " + Name(el[1]).Sql());
                    else if (el[0].Is("CONSTRAINT")) Try("DROP INDEX " + Name(el[1]).Sql());
                }
                return;
            }
            throw new SqlError(102, "Incorrect syntax near '" + t[i].Text + "'.");
        }

        private void AddConstraint(Tok table, List<Tok> el)
        {
            var head = el[0].Is("CONSTRAINT") ? el.Skip(2).ToList() : el;
            string cname = el[0].Is("CONSTRAINT") ? el[1].Text : "UQ_" + table.Text + "_" + Guid.NewGuid().ToString("N").Substring(0, 8);
            int open = head.FindIndex(x => x.IsOp("("));
            if (head[0].Is("UNIQUE") || head[0].Is("PRIMARY"))
                Run("CREATE UNIQUE INDEX IF NOT EXISTS \"" + cname + "\" ON " + table.Sql() + " " + TSql.Text(head.GetRange(open, TSql.Close(head, open) - open + 1)));
            else if (head[0].Is("DEFAULT"))
            {
                int f = head.FindLastIndex(x => x.Is("FOR"));
                string col = head[f + 1].Text;
                var cur = TableColumns(table.Text).First(c => c.Item1.Equals(col, StringComparison.OrdinalIgnoreCase)).Item2;
                PatchColumn(table.Text, col, Regex.Replace(cur, @" DEFAULT \(.*\)", "") + " DEFAULT (" + TSql.Text(new Rewriter(this).Rewrite(head.GetRange(1, f - 1))) + ")");
            }
            // FOREIGN KEY and CHECK constraints added later are not enforced by the stand-in
        }

        /// <summary>Column definitions (name, SQLite text) of a table as its CREATE TABLE holds them.</summary>
        private List<Tuple<string, string>> TableColumns(string table, bool temp = false)
        {
            var sql = Scalar("SELECT sql FROM " + (temp ? "sqlite_temp_master" : "sqlite_master") + " WHERE type = 'table' AND name = '" + table.Replace("'", "''") + "' COLLATE NOCASE") as string
                      ?? throw new SqlError(4902, "Cannot find the object \"" + table + "\" because it does not exist or you do not have permissions.");
            var toks = TSql.Lex(sql);
            int open = toks.FindIndex(x => x.IsOp("("));
            return TSql.SplitCommas(toks.GetRange(open + 1, TSql.Close(toks, open) - open - 1)).Select(e => Tuple.Create(e[0].Text, TSql.Text(e))).ToList();
        }

        /// <summary>Replaces one column's definition in the table's stored CREATE TABLE (SQLite keeps values untyped,
        /// so a changed type or default needs no copy of the rows).</summary>
        private void PatchColumn(string table, string column, string def)
        {
            var cols = TableColumns(table);
            string name = Scalar("SELECT name FROM sqlite_master WHERE type = 'table' AND name = '" + table.Replace("'", "''") + "' COLLATE NOCASE") as string;
            string sql = "CREATE TABLE \"" + name.Replace("\"", "\"\"") + "\" (" + string.Join(", ", cols.Select(c => c.Item1.Equals(column, StringComparison.OrdinalIgnoreCase) ? def : c.Item2)) + ")";
            long version = (long)Scalar("PRAGMA schema_version");
            Run("PRAGMA writable_schema = ON");
            try
            {
                using (var cmd = new SqliteCommand("UPDATE sqlite_master SET sql = @s WHERE type = 'table' AND name = @n", db))
                {
                    cmd.Parameters.AddWithValue("@s", sql); cmd.Parameters.AddWithValue("@n", name);
                    cmd.ExecuteNonQuery();
                }
                Run("PRAGMA schema_version = " + (version + 1));
            }
            finally { Run("PRAGMA writable_schema = OFF"); }
            columns.Clear();
        }

        private void Drop(List<Tok> t)
        {
            string what = t[1].Text.ToUpperInvariant();
            int i = 2;
            bool ifExists = t.Count > 3 && t[2].Is("IF") && t[3].Is("EXISTS");
            if (ifExists) i = 4;
            columns.Clear();
            if (what == "DATABASE")
            {
                string file = CatalogFile(t[i].Text);
                if (!File.Exists(file)) { if (ifExists) return; throw new SqlError(3701, "Cannot drop the database '" + t[i].Text + "', because it does not exist or you do not have permission."); }
                if (file == CatalogFile(Catalog)) throw new SqlError(3702, "Cannot drop database \"" + t[i].Text + "\" because it is currently in use.");
                SqliteConnection.ClearAllPools();
                File.Delete(file);
                return;
            }
            if (what == "INDEX")
            {
                var ix = ObjectName(t, ref i);
                Run("DROP INDEX " + (ifExists ? "IF EXISTS " : "") + ix.Sql());
                return;
            }
            if (what != "TABLE" && what != "VIEW") throw new SqlError(50000, "DROP " + what + " is not supported by the SQL Server stand-in.");
            foreach (var part in TSql.SplitCommas(t.Skip(i).ToList()))
            {
                int at = 0;
                var name = ObjectName(part, ref at);
                if (!ifExists && Scalar("SELECT count(*) FROM sqlite_master WHERE type = '" + what.ToLowerInvariant() + "' AND name = '" + name.Text.Replace("'", "''") + "' COLLATE NOCASE") is long n && n == 0 && !name.Text.StartsWith("#"))
                    throw new SqlError(3701, "Cannot drop the " + what.ToLowerInvariant() + " '" + name.Text + "', because it does not exist or you do not have permission.");
                Run("DROP " + what + " IF EXISTS " + name.Sql());
                if (what == "TABLE") Run("DELETE FROM main.__identity WHERE tbl = '" + name.Text.Replace("'", "''") + "'");
            }
        }

        // ---- catalog views ----

        private const string Objects = "SELECT name, rowid AS object_id, NULL, 1, 0, CASE type WHEN 'table' THEN 'U' ELSE 'V' END, CASE type WHEN 'table' THEN 'USER_TABLE' ELSE 'VIEW' END, NULL, NULL, 0 FROM main.sqlite_master WHERE type IN ('table', 'view') AND name NOT LIKE 'sqlite%' AND name NOT LIKE '\\_\\_%' ESCAPE '\\'";
        private const string ObjectCols = "name NVARCHAR(128), object_id INT, principal_id INT, schema_id INT, parent_object_id INT, type CHAR(2), type_desc NVARCHAR(60), create_date DATETIME, modify_date DATETIME, is_ms_shipped BIT";
        private const string ColumnTypes = "SELECT m.rowid AS oid, m.name AS tname, m.type AS ttype, p.cid, p.name AS cname, COALESCE(i.type, p.type) AS t, p.\"notnull\" OR p.pk > 0 AS nn, i.col IS NOT NULL AS ident, p.dflt_value AS dflt, p.hidden > 1 AS computed FROM main.sqlite_master m JOIN pragma_table_xinfo(m.name) p LEFT JOIN main.__identity i ON i.tbl = m.name AND i.col = p.name WHERE p.hidden <> 1 AND m.type IN ('table', 'view') AND m.name NOT LIKE 'sqlite%' AND m.name NOT LIKE '\\_\\_%' ESCAPE '\\'";

        private void RefreshView(string view)
        {
            string cols, select;
            switch (view)
            {
                case "sys.objects": cols = ObjectCols; select = Objects; break;
                case "sys.tables": cols = ObjectCols; select = Objects + " AND type = 'table'"; break;
                case "sys.views": cols = ObjectCols; select = Objects + " AND type = 'view'"; break;
                case "sys.schemas": cols = "name NVARCHAR(128), schema_id INT, principal_id INT"; select = "VALUES ('dbo', 1, 1), ('INFORMATION_SCHEMA', 3, 3), ('sys', 4, 4)"; break;
                case "sys.columns":
                    cols = "object_id INT, name NVARCHAR(128), column_id INT, system_type_id TINYINT, user_type_id INT, max_length SMALLINT, precision TINYINT, scale TINYINT, collation_name NVARCHAR(128), is_nullable BIT, is_identity BIT, is_computed BIT, default_object_id INT";
                    select = "SELECT oid, cname, cid + 1, tsql_typeinfo(t, 'id'), tsql_typeinfo(t, 'id'), tsql_typeinfo(t, 'max_length'), tsql_typeinfo(t, 'precision'), tsql_typeinfo(t, 'scale'), tsql_typeinfo(t, 'collation'), NOT nn, ident, computed, 0 FROM (" + ColumnTypes + ")";
                    break;
                case "sys.types":
                    cols = "name NVARCHAR(128), system_type_id TINYINT, user_type_id INT, schema_id INT, max_length SMALLINT, precision TINYINT, scale TINYINT, is_nullable BIT, is_user_defined BIT";
                    select = "VALUES " + string.Join(", ", Functions.SystemTypes().Select(r => "('" + r[0] + "', " + r[1] + ", " + r[2] + ", 4, " + r[3] + ", " + r[4] + ", " + r[5] + ", 1, 0)"));
                    break;
                case "sys.indexes":
                    cols = "object_id INT, name NVARCHAR(128), index_id INT, type TINYINT, type_desc NVARCHAR(60), is_unique BIT, is_primary_key BIT, is_unique_constraint BIT, is_disabled BIT";
                    select = "SELECT m.rowid, x.name, x.seq + 2, 2, 'NONCLUSTERED', x.\"unique\", x.origin = 'pk', x.origin = 'u', 0 FROM main.sqlite_master m JOIN pragma_index_list(m.name) x WHERE m.type = 'table'";
                    break;
                case "sys.index_columns":
                    cols = "object_id INT, index_id INT, index_column_id INT, column_id INT, key_ordinal TINYINT, partition_ordinal TINYINT, is_descending_key BIT, is_included_column BIT";
                    select = "SELECT m.rowid, x.seq + 2, c.seqno + 1, c.cid + 1, c.seqno + 1, 0, 0, 0 FROM main.sqlite_master m JOIN pragma_index_list(m.name) x JOIN pragma_index_info(x.name) c WHERE m.type = 'table'";
                    break;
                case "sys.databases":
                    cols = "name NVARCHAR(128), database_id INT, state_desc NVARCHAR(60)";
                    select = "VALUES " + string.Join(", ", new[] { "master" }.Concat(Directory.GetFiles(server.DataFolder, "*.sqlite").Select(Path.GetFileNameWithoutExtension)
                        .Where(n => !n.Equals("master", StringComparison.OrdinalIgnoreCase))).Select((n, k) => "('" + n.Replace("'", "''") + "', " + (k + 1) + ", 'ONLINE')"));
                    break;
                case "INFORMATION_SCHEMA.TABLES":
                    cols = "TABLE_CATALOG NVARCHAR(128), TABLE_SCHEMA NVARCHAR(128), TABLE_NAME NVARCHAR(128), TABLE_TYPE VARCHAR(10)";
                    select = "SELECT @cat, 'dbo', name, CASE type WHEN 'table' THEN 'BASE TABLE' ELSE 'VIEW' END FROM (" + Objects + ")";
                    break;
                case "INFORMATION_SCHEMA.COLUMNS":
                    cols = "TABLE_CATALOG NVARCHAR(128), TABLE_SCHEMA NVARCHAR(128), TABLE_NAME NVARCHAR(128), COLUMN_NAME NVARCHAR(128), ORDINAL_POSITION INT, COLUMN_DEFAULT NVARCHAR(4000), IS_NULLABLE VARCHAR(3), DATA_TYPE NVARCHAR(128), CHARACTER_MAXIMUM_LENGTH INT, CHARACTER_OCTET_LENGTH INT, NUMERIC_PRECISION TINYINT, NUMERIC_SCALE INT";
                    select = "SELECT @cat, 'dbo', tname, cname, cid + 1, dflt, CASE WHEN nn THEN 'NO' ELSE 'YES' END, tsql_typeinfo(t, 'name'), tsql_typeinfo(t, 'chars'), tsql_typeinfo(t, 'octets'), CASE WHEN tsql_typeinfo(t, 'chars') IS NULL THEN tsql_typeinfo(t, 'precision') END, CASE WHEN tsql_typeinfo(t, 'chars') IS NULL THEN tsql_typeinfo(t, 'scale') END FROM (" + ColumnTypes + ")";
                    break;
                default: throw new SqlError(208, "Invalid object name '" + view + "'.");
            }
            // names in the catalog views compare without case, as in SQL Server's default collation
            Run("DROP TABLE IF EXISTS temp.\"" + view + "\"; CREATE TEMP TABLE \"" + view + "\" (" + Regex.Replace(cols, @"VARCHAR\(\d+\)", "$0 COLLATE NOCASE") + ")");
            using (var cmd = new SqliteCommand("INSERT INTO temp.\"" + view + "\" " + select, db))
            {
                if (select.Contains("@cat")) cmd.Parameters.AddWithValue("@cat", Catalog);
                cmd.ExecuteNonQuery();
            }
        }
    }
}
