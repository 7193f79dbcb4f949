// Stand-in helper (not part of the product): the common ground of the JSON REST stand-ins of the
// identity and gateway services (OAuth, OII, the RESTGateway services). Each service keeps what
// it is sent as JSON files under <data folder>/<service>/<collection>/<id>.json and answers from
// them. JSON is handled as XElement through the framework's JsonReaderWriterFactory.
// Fault switch, for trying a caller's error paths: "POST <prefix>faults/<status>" makes the
// service's next answer that status, with its error body.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Net;
using System.Runtime.Serialization.Json;
using System.Text;
using System.Xml;
using System.Xml.Linq;

namespace WebServices
{
    public abstract class RestStandIn : IWebService
    {
        private static readonly ConcurrentDictionary<string, int> faults = new ConcurrentDictionary<string, int>();

        public abstract string Prefix { get; }

        /// <summary>Folder name of the service's data.</summary>
        protected abstract string Name { get; }

        public void Handle(HttpListenerContext context, Host host)
        {
            var call = new RestCall(context, host, Prefix, Path.Combine(host.DataFolder, Name));
            int status;
            if (call.Method == "POST" && call.Segments.Length == 2 && call.Segments[0] == "faults" && int.TryParse(call.Segments[1], out status))
            {
                faults[Prefix] = status;
                call.Reply(204);
            }
            else if (faults.TryRemove(Prefix, out status))
                Error(call, status, "FAULT", "Fault switched on for this call");
            else
                lock (this)
                    Serve(call);
        }

        protected abstract void Serve(RestCall call);

        /// <summary>Answers an error status with the service's error body.</summary>
        protected virtual void Error(RestCall call, int status, string code, string message)
        {
            call.Reply(status, Json.Object(Json.Str("code", code), Json.Str("message", message), Json.Str("type", status < 500 ? "INPUT" : "SYSTEM")));
        }

        /// <summary>
        /// When the call has the method and its path fits the pattern ("*" stands for one segment),
        /// the segments that the stars stand for; else null.
        /// </summary>
        protected static string[] Match(RestCall call, string method, string pattern)
        {
            string[] parts = pattern.Split('/');
            if (call.Method != method || call.Segments.Length != parts.Length
                || parts.Where((p, i) => p != "*" && p != call.Segments[i]).Any())
                return null;
            return call.Segments.Where((s, i) => parts[i] == "*").ToArray();
        }

        /// <summary>False, after answering 401, when the call carries no Authorization header.</summary>
        protected bool Authorized(RestCall call)
        {
            if (call.Caller != null)
                return true;
            Error(call, 401, "UNAUTHORIZED", "An Authorization header is required");
            return false;
        }

        protected void NotFound(RestCall call)
        {
            Error(call, 404, "NOT_FOUND", "Nothing at " + call.Method + " " + call.Path);
        }
    }

    public class RestCall
    {
        private string dataFolder;
        private string body;

        public RestCall(HttpListenerContext context, Host host, string prefix, string dataFolder)
        {
            Context = context;
            Host = host;
            this.dataFolder = dataFolder;
            Method = context.Request.HttpMethod;
            Path = context.Request.Url.AbsolutePath.Substring(prefix.Length).Trim('/');
            Segments = Path.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries).Select(Uri.UnescapeDataString).ToArray();
        }

        public HttpListenerContext Context { get; private set; }
        public Host Host { get; private set; }
        public string Method { get; private set; }
        public string Path { get; private set; }
        public string[] Segments { get; private set; }
        public NameValueCollection Query { get { return Context.Request.QueryString; } }
        public NameValueCollection Headers { get { return Context.Request.Headers; } }

        /// <summary>The service's own base URL, such as http://127.0.0.1:8095/wms.</summary>
        public string BaseUrl(string prefix)
        {
            return Host.BaseUrl + prefix.Trim('/');
        }

        /// <summary>Who calls: the credential of the Authorization header (its last word), or null.</summary>
        public string Caller
        {
            get
            {
                string authorization = Headers["Authorization"];
                return string.IsNullOrEmpty(authorization) ? null : authorization.Substring(authorization.LastIndexOf(' ') + 1);
            }
        }

        public string Body
        {
            get { return body ?? (body = Host.ReadBody(Context)); }
        }

        /// <summary>The JSON body; null when there is none or it isn't JSON.</summary>
        public XElement Json
        {
            get
            {
                try { return WebServices.Json.Parse(Body); }
                catch (Exception) { return null; }
            }
        }

        /// <summary>The same call working on another service's data.</summary>
        public RestCall WithDataOf(string name)
        {
            var call = (RestCall)MemberwiseClone();
            call.dataFolder = System.IO.Path.Combine(Host.DataFolder, name);
            return call;
        }

        public void Reply(int status, XElement json = null)
        {
            if (json == null)
            {
                Context.Response.StatusCode = status;
                Context.Response.Close();
            }
            else
                Host.Reply(Context, status, "application/json; charset=utf-8", WebServices.Json.Write(json));
        }

        public void Save(string collection, string id, XElement json)
        {
            string folder = System.IO.Path.Combine(dataFolder, collection);
            Directory.CreateDirectory(folder);
            File.WriteAllText(FileOf(collection, id), WebServices.Json.Write(json));
        }

        public XElement Load(string collection, string id)
        {
            string file = FileOf(collection, id);
            return File.Exists(file) ? WebServices.Json.Parse(File.ReadAllText(file)) : null;
        }

        public IEnumerable<XElement> All(string collection)
        {
            string folder = System.IO.Path.Combine(dataFolder, collection);
            return Directory.Exists(folder)
                ? Directory.GetFiles(folder, "*.json").OrderBy(File.GetCreationTimeUtc).Select(f => WebServices.Json.Parse(File.ReadAllText(f))).ToList()
                : new List<XElement>();
        }

        public bool Delete(string collection, string id)
        {
            string file = FileOf(collection, id);
            if (!File.Exists(file))
                return false;
            File.Delete(file);
            return true;
        }

        /// <summary>The path of a file of the service's data, its folder made.</summary>
        public string FileIn(string collection, string name)
        {
            string folder = System.IO.Path.Combine(dataFolder, collection);
            Directory.CreateDirectory(folder);
            return System.IO.Path.Combine(folder, name);
        }

        private string FileOf(string collection, string id)
        {
            foreach (char c in System.IO.Path.GetInvalidFileNameChars())
                id = id.Replace(c, '_');
            return System.IO.Path.Combine(dataFolder, collection, id + ".json");
        }
    }

    /// <summary>JSON as XElement: a root element "root", members as child elements, array items named "item".</summary>
    public static class Json
    {
        public static XElement Parse(string json)
        {
            using (var reader = JsonReaderWriterFactory.CreateJsonReader(Encoding.UTF8.GetBytes(json), XmlDictionaryReaderQuotas.Max))
                return XElement.Load(reader);
        }

        public static string Write(XElement json)
        {
            var stream = new MemoryStream();
            XElement root = As("root", json);
            foreach (XElement empty in root.DescendantsAndSelf().Where(e => (string)e.Attribute("type") == "null"))
                empty.RemoveNodes();
            using (var writer = JsonReaderWriterFactory.CreateJsonWriter(stream, Encoding.UTF8, false))
                root.WriteTo(writer);
            return Encoding.UTF8.GetString(stream.ToArray());
        }

        public static XElement Object(params object[] members)
        {
            return new XElement("root", new XAttribute("type", "object"), members);
        }

        public static XElement Array(string name, IEnumerable<XElement> items)
        {
            return new XElement(name, new XAttribute("type", "array"), items.Select(i => As("item", i)));
        }

        public static XElement Str(string name, string value)
        {
            return value == null ? new XElement(name, new XAttribute("type", "null")) : new XElement(name, new XAttribute("type", "string"), value);
        }

        public static XElement Num(string name, object value)
        {
            return new XElement(name, new XAttribute("type", "number"), value);
        }

        public static XElement Bool(string name, bool value)
        {
            return new XElement(name, new XAttribute("type", "boolean"), value ? "true" : "false");
        }

        /// <summary>The same JSON value under another name.</summary>
        public static XElement As(string name, XElement value)
        {
            return new XElement(name, value.Attributes(), value.Nodes());
        }

        /// <summary>The text of a member; null when it is missing or null.</summary>
        public static string Get(XElement json, string name)
        {
            XElement member = json == null ? null : json.Element(name);
            return member == null || (string)member.Attribute("type") == "null" ? null : member.Value;
        }

        /// <summary>Sets (or adds) a member.</summary>
        public static void Set(XElement json, XElement member)
        {
            XElement old = json.Element(member.Name);
            if (old != null)
                old.ReplaceWith(member);
            else
                json.Add(member);
        }

        public static IEnumerable<XElement> Items(XElement json, string name)
        {
            XElement member = json == null ? null : json.Element(name);
            return member == null ? Enumerable.Empty<XElement>() : member.Elements("item");
        }
    }
}
