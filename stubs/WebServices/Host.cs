// Stand-in host: not part of the product. It serves, on 127.0.0.1 only, the outside web services
// (HTTP, REST and SOAP) that the parts call. Each service is one class in its own file that
// implements IWebService; the host finds them all and hands each request to the one whose
// path prefix is the longest that fits. Services keep what they are sent under the data folder.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace WebServices
{
    public interface IWebService
    {
        /// <summary>Path prefix served, such as "/update/".</summary>
        string Prefix { get; }

        void Handle(HttpListenerContext context, Host host);
    }

    public class Host : IDisposable
    {
        private readonly HttpListener listener = new HttpListener();
        private readonly List<IWebService> services;
        private readonly Thread thread;

        public int Port { get; }
        public string DataFolder { get; }
        public string BaseUrl => "http://127.0.0.1:" + Port + "/";

        private Host(int port, string dataFolder)
        {
            Port = port == 0 ? FreePort() : port;
            DataFolder = dataFolder ?? Path.Combine(Path.GetTempPath(), "webservices-" + Port);
            Directory.CreateDirectory(DataFolder);
            services = typeof(Host).Assembly.GetTypes()
                .Where(t => typeof(IWebService).IsAssignableFrom(t) && !t.IsAbstract && !t.IsInterface)
                .Select(t => (IWebService)Activator.CreateInstance(t))
                .OrderByDescending(s => s.Prefix.Length).ToList();
            listener.Prefixes.Add(BaseUrl);
            listener.Start();
            thread = new Thread(Loop) { IsBackground = true, Name = "WebServices" };
            thread.Start();
        }

        /// <summary>Starts the host on the port (0: a free one) with its data folder.</summary>
        public static Host Start(int port = 0, string dataFolder = null) => new Host(port, dataFolder);

        public T Service<T>() where T : IWebService => services.OfType<T>().First();

        public static int FreePort()
        {
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            var port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return port;
        }

        private void Loop()
        {
            while (listener.IsListening)
            {
                HttpListenerContext context;
                try { context = listener.GetContext(); }
                catch { return; }
                ThreadPool.QueueUserWorkItem(_ => Serve(context));
            }
        }

        private void Serve(HttpListenerContext context)
        {
            var path = context.Request.Url.AbsolutePath;
            var service = services.FirstOrDefault(s => path.StartsWith(s.Prefix, StringComparison.OrdinalIgnoreCase));
            try
            {
                if (service == null) Reply(context, 404, "text/plain", "No stand-in serves " + path);
                else service.Handle(context, this);
            }
            catch (Exception ex)
            {
                try { Reply(context, 500, "text/plain", ex.ToString()); } catch { }
            }
        }

        public static string ReadBody(HttpListenerContext context)
        {
            using (var reader = new StreamReader(context.Request.InputStream, context.Request.ContentEncoding ?? Encoding.UTF8))
                return reader.ReadToEnd();
        }

        public static void Reply(HttpListenerContext context, int status, string contentType, string body)
        {
            Reply(context, status, contentType, Encoding.UTF8.GetBytes(body ?? ""));
        }

        public static void Reply(HttpListenerContext context, int status, string contentType, byte[] body)
        {
            context.Response.StatusCode = status;
            context.Response.ContentType = contentType;
            context.Response.ContentLength64 = body.Length;
            context.Response.OutputStream.Write(body, 0, body.Length);
            context.Response.OutputStream.Close();
        }

        public void Dispose()
        {
            listener.Close();
        }

        /// <summary>mono WebServices.exe [--port N] [--data FOLDER]: serves until Ctrl+C or kill.</summary>
        public static void Main(string[] args)
        {
            int port = 8095;
            string data = null;
            for (int i = 0; i + 1 < args.Length; i++)
            {
                if (args[i] == "--port") port = int.Parse(args[++i]);
                else if (args[i] == "--data") data = args[++i];
            }
            using (var host = Start(port, data))
            {
                Console.WriteLine("Stand-in web services on " + host.BaseUrl + ": " +
                    string.Join(", ", host.services.Select(s => s.Prefix)));
                var stop = new ManualResetEvent(false);
                Console.CancelKeyPress += (s, e) => { e.Cancel = true; stop.Set(); };
                stop.WaitOne();
            }
        }
    }
}
