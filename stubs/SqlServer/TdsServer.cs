// Stand-in for Microsoft SQL Server (not part of the product): a TDS listener on 127.0.0.1 that
// Mono's System.Data.SqlClient (and LINQ to SQL and typed DataSets over it) talks to unchanged.
// Each catalog is a SQLite file in the data folder; Session (Engine.cs) runs the T-SQL on it.
// Optionally answers the SQL Browser's instance query (UDP 1434) so "server\instance" finds the port.
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;

namespace SqlServer
{
    public sealed class TdsServer : IDisposable
    {
        private readonly TcpListener listener;
        private readonly List<TcpClient> clients = new List<TcpClient>();
        private UdpClient browser;
        private readonly HashSet<string> instances = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        private volatile bool stopping;

        public int Port { get; }
        public string DataFolder { get; }

        private TdsServer(int port, string dataFolder)
        {
            DataFolder = Path.GetFullPath(dataFolder);
            Directory.CreateDirectory(DataFolder);
            listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Port = ((IPEndPoint)listener.LocalEndpoint).Port;
            new Thread(Accept) { IsBackground = true, Name = "TdsServer" }.Start();
        }

        /// <summary>Starts serving on 127.0.0.1 at the port (0: a free one), catalogs kept in dataFolder.</summary>
        public static TdsServer Start(int port, string dataFolder) => new TdsServer(port, dataFolder);

        /// <summary>Runs a T-SQL file (batches split on GO) into the catalog through the server at the port,
        /// creating the catalog when it does not exist yet.</summary>
        public static void LoadSchema(int port, string catalog, string path)
        {
            var cs = new SqlConnectionStringBuilder { DataSource = "127.0.0.1," + port, UserID = "sa", Password = "sa", Pooling = false };
            cs.InitialCatalog = "master";
            using (var con = new SqlConnection(cs.ConnectionString))
            {
                con.Open();
                try { new SqlCommand("CREATE DATABASE [" + catalog.Replace("]", "]]") + "]", con).ExecuteNonQuery(); }
                catch (SqlException e) when (e.Number == 1801) { }
            }
            cs.InitialCatalog = catalog;
            using (var con = new SqlConnection(cs.ConnectionString))
            {
                con.Open();
                foreach (var batch in Regex.Split(File.ReadAllText(path), @"^\s*GO\s*;?\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase))
                    if (batch.Trim().Length > 0)
                        new SqlCommand(batch, con) { CommandTimeout = 600 }.ExecuteNonQuery();
            }
        }

        /// <summary>Answers the SQL Browser's query for this instance name with this server's port (UDP 1434 on 127.0.0.1).</summary>
        public void AnswerInstance(string name)
        {
            instances.Add(name);
            if (browser != null) return;
            browser = new UdpClient(new IPEndPoint(IPAddress.Loopback, 1434));
            new Thread(Browse) { IsBackground = true, Name = "SqlBrowser" }.Start();
        }

        private void Browse()
        {
            while (!stopping)
            {
                try
                {
                    var from = new IPEndPoint(IPAddress.Any, 0);
                    var req = browser.Receive(ref from);
                    if (req.Length == 0 || req[0] < 2 || req[0] > 4) continue;
                    string asked = req[0] == 4 ? Encoding.ASCII.GetString(req, 1, req.Length - 1).TrimEnd('\0') : null;
                    var text = new StringBuilder();
                    foreach (var i in instances.Where(i => asked == null || i.Equals(asked, StringComparison.OrdinalIgnoreCase)))
                        text.Append("ServerName;" + Environment.MachineName + ";InstanceName;" + i + ";IsClustered;No;Version;11.0.3128.0;tcp;" + Port + ";;");
                    if (text.Length == 0) continue;
                    var body = Encoding.ASCII.GetBytes(text.ToString());
                    var resp = new byte[body.Length + 3];
                    resp[0] = 5; resp[1] = (byte)body.Length; resp[2] = (byte)(body.Length >> 8);
                    body.CopyTo(resp, 3);
                    browser.Send(resp, resp.Length, from);
                }
                catch (Exception) when (!stopping) { }
                catch (Exception) { return; }
            }
        }

        private void Accept()
        {
            while (!stopping)
            {
                TcpClient c;
                try { c = listener.AcceptTcpClient(); }
                catch (Exception) { return; }
                lock (clients) clients.Add(c);
                new Thread(() => Serve(c)) { IsBackground = true, Name = "TdsSession" }.Start();
            }
        }

        public void Dispose()
        {
            stopping = true;
            listener.Stop();
            browser?.Close();
            lock (clients) foreach (var c in clients) c.Close();
        }

        // ---- one connection ----

        private void Serve(TcpClient client)
        {
            var stream = client.GetStream();
            Session session = null;
            int packetSize = 4096;
            var w = new TdsWriter();
            try
            {
                while (true)
                {
                    byte type, status;
                    var msg = ReadMessage(stream, out type, out status);
                    if (msg == null) break;
                    var r = new TdsReader(msg);
                    if (type == 0x12) { PreLogin(w); w.Send(stream, packetSize); continue; }
                    if (type == 0x10)
                    {
                        session = Login(r, w, ref packetSize);
                        w.Send(stream, packetSize);
                        if (session == null) break;
                        continue;
                    }
                    if (session == null) break;
                    if (type == 0x06) { w.Done(TdsWriter.DoneAttn, 0, 0); w.Send(stream, packetSize); continue; }
                    if ((status & 0x18) != 0) session.Reset((status & 0x10) == 0, w);
                    try
                    {
                        r.Headers();
                        if (type == 0x01) session.Batch(r.Unicode((msg.Length - r.Pos) / 2), null, w);
                        else if (type == 0x03) Rpc(session, r, w);
                        else if (type == 0x0E) Transaction(session, r, w);
                        else throw new SqlError(8009, "Unsupported request type " + type + ".");
                    }
                    catch (SqlError e)
                    {
                        w.Message(true, e.Number, e.Class, e.Message);
                        w.Done(TdsWriter.DoneError, 0, 0);
                    }
                    catch (Exception e) when (!(e is IOException))
                    {
                        w.Clear();
                        w.Message(true, 50000, 16, "The SQL Server stand-in failed: " + e.Message);
                        w.Done(TdsWriter.DoneError, 0, 0);
                    }
                    w.Send(stream, packetSize);
                }
            }
            catch (IOException) { }
            catch (ObjectDisposedException) { }
            catch (SocketException) { }
            finally
            {
                session?.Dispose();
                client.Close();
                lock (clients) clients.Remove(client);
            }
        }

        /// <summary>Reads the packets of one message; null at end of stream.</summary>
        private static byte[] ReadMessage(Stream s, out byte type, out byte status)
        {
            var ms = new MemoryStream();
            var head = new byte[8];
            type = 0; status = 0;
            while (true)
            {
                if (!ReadFull(s, head, 8)) return null;
                type = head[0]; status |= head[1];
                int len = head[2] << 8 | head[3];
                var body = new byte[len - 8];
                if (!ReadFull(s, body, body.Length)) return null;
                ms.Write(body, 0, body.Length);
                if ((head[1] & 1) != 0) return ms.ToArray();
            }
        }

        private static bool ReadFull(Stream s, byte[] b, int n)
        {
            for (int got = 0; got < n;)
            {
                int k = s.Read(b, got, n - got);
                if (k <= 0) return false;
                got += k;
            }
            return true;
        }

        private static void PreLogin(TdsWriter w)
        {
            // VERSION, ENCRYPTION (not supported: the login and everything after go in clear), INSTOPT, THREADID, MARS.
            byte[][] opts = { new byte[] { 11, 0, 0x0C, 0x38, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[0], new byte[] { 0 } };
            int offset = opts.Length * 5 + 1;
            for (int i = 0; i < opts.Length; i++)
            {
                w.Byte((byte)i); w.Byte((byte)(offset >> 8)); w.Byte((byte)offset); w.Byte(0); w.Byte((byte)opts[i].Length);
                offset += opts[i].Length;
            }
            w.Byte(0xFF);
            foreach (var o in opts) w.Bytes(o);
        }

        private Session Login(TdsReader r, TdsWriter w, ref int packetSize)
        {
            r.Pos = 8;
            int requested = r.Int();
            if (requested >= 512 && requested <= 32767) packetSize = requested;
            string Field(int at) { r.Pos = at; int off = r.UShort(), len = r.UShort(); r.Pos = off; return r.Unicode(len); }
            string database = Field(68), user = Field(40);
            if (database == "") database = "master";
            var session = new Session(this);
            try { session.Use(database, null); }
            catch (SqlError e)
            {
                w.Message(true, 4060, 11, "Cannot open database \"" + database + "\" requested by the login. The login failed.");
                w.Message(true, 18456, 14, "Login failed for user '" + user + "'.");
                w.Done(TdsWriter.DoneError, 0, 0);
                session.Dispose();
                return null;
            }
            w.EnvChange(1, session.Catalog, "master");
            w.Message(false, 5701, 0, "Changed database context to '" + session.Catalog + "'.");
            w.EnvChange(7, SqlType.Collation, new byte[0]);
            w.EnvChange(2, "us_english", "");
            w.LoginAck();
            w.EnvChange(4, packetSize.ToString(), packetSize.ToString());
            w.Done(0, 0, 0);
            return session;
        }

        private static void Rpc(Session s, TdsReader r, TdsWriter w)
        {
            while (!r.End)
            {
                int n = r.UShort();
                string proc = n == 0xFFFF ? (r.UShort() == 10 ? "sp_executesql" : "#proc") : r.Unicode(n);
                r.UShort();
                var ps = new List<Param>();
                while (!r.End && r.Data[r.Pos] != 0x80 && r.Data[r.Pos] != 0xFF && r.Data[r.Pos] != 0xFE)
                {
                    var p = new Param { Name = r.BVarChar(), Output = (r.Byte() & 1) != 0 };
                    r.TypedValue(out p.Type, out p.Value);
                    ps.Add(p);
                }
                if (!r.End) r.Byte();
                if (!proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
                    throw new SqlError(2812, "Could not find stored procedure '" + proc + "'.");
                string sql = (string)ps[0].Value;
                s.Batch(sql, ps.Skip(2).ToList(), w, ps.Count > 1 ? (string)ps[1].Value : null);
            }
        }

        private static void Transaction(Session s, TdsReader r, TdsWriter w)
        {
            int request = r.UShort();
            if (request == 5) { r.Byte(); s.BeginTran(w); }
            else if (request == 7) s.CommitTran(w, true);
            else if (request == 8) s.RollbackTran(w);
            else if (request != 9) throw new SqlError(8009, "Distributed transactions are not supported.");
            w.Done(0, 0, 0);
        }
    }

    /// <summary>A parameter of an RPC call (sp_executesql).</summary>
    public sealed class Param
    {
        public string Name;
        public SqlType Type;
        public object Value;
        public bool Output;
    }
}
