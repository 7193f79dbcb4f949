// Stand-in for the outside mail server (SMTP relay) the parts send mail to; not part of the product.
// It listens on 127.0.0.1, takes mail as an SMTP server does (EHLO/HELO, MAIL, RCPT, DATA, RSET, NOOP, QUIT;
// no authentication, no TLS) and keeps each message it is given as <n>.eml (the message as sent, preceded by
// X-Envelope-From/X-Envelope-To lines) in its mail folder. Nothing is relayed further.
//   mono stubs/SmtpServer/bin/Debug/SmtpServer.exe --port 2525 --data ./data/mail
//   in-process (tests): var s = SmtpServer.SmtpServer.Start(0, folder); s.Port; s.Dispose();
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace SmtpServer
{
    public class SmtpServer : IDisposable
    {
        private readonly TcpListener listener;
        private int count;

        public int Port { get; }
        public string MailFolder { get; }

        private SmtpServer(int port, string mailFolder)
        {
            MailFolder = mailFolder;
            Directory.CreateDirectory(mailFolder);
            listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Port = ((IPEndPoint)listener.LocalEndpoint).Port;
            count = Directory.GetFiles(mailFolder, "*.eml").Length;
            new Thread(Accept) { IsBackground = true, Name = "SmtpServer" }.Start();
        }

        /// <summary>Starts the server on the port (0: a free one), keeping mail in mailFolder.</summary>
        public static SmtpServer Start(int port, string mailFolder) => new SmtpServer(port, mailFolder);

        public void Dispose() => listener.Stop();

        private void Accept()
        {
            while (true)
            {
                TcpClient client;
                try { client = listener.AcceptTcpClient(); }
                catch (Exception) { return; }
                new Thread(() => Session(client)) { IsBackground = true }.Start();
            }
        }

        private void Session(TcpClient client)
        {
            using (client)
            using (var stream = client.GetStream())
            using (var reader = new StreamReader(stream, new UTF8Encoding(false)))
            using (var writer = new StreamWriter(stream, new UTF8Encoding(false)) { NewLine = "\r\n", AutoFlush = true })
            {
                try { Converse(reader, writer); }
                catch (IOException) { }
            }
        }

        private void Converse(StreamReader reader, StreamWriter writer)
        {
            string from = null;
            var to = new List<string>();
            writer.WriteLine("220 127.0.0.1 SMTP stand-in ready");
            string line;
            while ((line = reader.ReadLine()) != null)
            {
                string verb = line.Split(' ')[0].ToUpperInvariant();
                string argument = line.Length > verb.Length ? line.Substring(verb.Length + 1) : "";
                switch (verb)
                {
                    case "EHLO":
                        writer.WriteLine("250-127.0.0.1");
                        writer.WriteLine("250 8BITMIME");
                        break;
                    case "HELO":
                        writer.WriteLine("250 127.0.0.1");
                        break;
                    case "MAIL":
                        from = Address(argument);
                        to.Clear();
                        writer.WriteLine("250 OK");
                        break;
                    case "RCPT":
                        if (from == null) { writer.WriteLine("503 MAIL first"); break; }
                        to.Add(Address(argument));
                        writer.WriteLine("250 OK");
                        break;
                    case "DATA":
                        if (to.Count == 0) { writer.WriteLine("554 No valid recipients"); break; }
                        writer.WriteLine("354 End data with <CR><LF>.<CR><LF>");
                        var message = new StringBuilder();
                        message.Append("X-Envelope-From: ").Append(from).Append("\r\n");
                        message.Append("X-Envelope-To: ").Append(string.Join(", ", to)).Append("\r\n");
                        while ((line = reader.ReadLine()) != null && line != ".")
                            message.Append(line.StartsWith(".") ? line.Substring(1) : line).Append("\r\n");
                        int n = Interlocked.Increment(ref count);
                        File.WriteAllText(Path.Combine(MailFolder, n + ".eml"), message.ToString());
                        from = null;
                        to.Clear();
                        writer.WriteLine("250 OK queued as " + n);
                        break;
                    case "RSET":
                        from = null;
                        to.Clear();
                        writer.WriteLine("250 OK");
                        break;
                    case "NOOP":
                        writer.WriteLine("250 OK");
                        break;
                    case "QUIT":
                        writer.WriteLine("221 Bye");
                        return;
                    default:
                        writer.WriteLine("502 Command not implemented");
                        break;
                }
            }
        }

        /// <summary>The address of "FROM:&lt;a@b&gt;" or "TO:&lt;a@b&gt;".</summary>
        private static string Address(string argument)
        {
            int start = argument.IndexOf('<'), end = argument.IndexOf('>');
            return start >= 0 && end > start ? argument.Substring(start + 1, end - start - 1) : argument.Substring(argument.IndexOf(':') + 1).Trim();
        }

        public static void Main(string[] args)
        {
            int port = 2525;
            string data = "./data/mail";
            for (int i = 0; i + 1 < args.Length; i++)
            {
                if (args[i] == "--port") port = int.Parse(args[i + 1]);
                if (args[i] == "--data") data = args[i + 1];
            }
            using (var server = Start(port, data))
            {
                Console.WriteLine("SMTP stand-in on 127.0.0.1:" + server.Port + ", mail kept in " + Path.GetFullPath(data));
                Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}
