// Stand-in for the document store (FDPDocSvc) that 040 uploads returns to and downloads them from.
//   POST /fdp/v2/documents                     multipart/related: the document's JSON, then its
//                                              source (the PDF); answers 201 with its Location
//   GET  /fdp/v2/documents/{id}                the document's JSON (with its permissions)
//   GET  /fdp/v2/documents/{id}/sources/1      the source as uploaded
//   PUT  /fdp/v2/documents/{id}/permissions/{permissionId}  sets a permission
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml.Linq;

namespace WebServices
{
    public class DocumentStoreService : RestStandIn
    {
        public override string Prefix { get { return "/fdp/"; } }

        protected override string Name { get { return "fdp"; } }

        protected override void Serve(RestCall call)
        {
            if (!Authorized(call))
                return;
            string[] p;
            if (Match(call, "POST", "v2/documents") != null)
                Upload(call);
            else if ((p = Match(call, "GET", "v2/documents/*")) != null && call.Load("documents", p[0]) != null)
                call.Reply(200, call.Load("documents", p[0]));
            else if ((p = Match(call, "GET", "v2/documents/*/sources/1")) != null && File.Exists(call.FileIn("sources", p[0])))
                Host.Reply(call.Context, 200, Json.Get(call.Load("documents", p[0]), "sourceType"), File.ReadAllBytes(call.FileIn("sources", p[0])));
            else if ((p = Match(call, "PUT", "v2/documents/*/permissions/*")) != null && call.Load("documents", p[0]) != null)
                SetPermission(call, p[0], p[1]);
            else
                NotFound(call);
        }

        private void Upload(RestCall call)
        {
            string contentType = call.Context.Request.ContentType ?? "";
            int at = contentType.IndexOf("boundary=", StringComparison.Ordinal);
            var parts = at < 0 ? new Part[0] : Parts(ReadAll(call.Context.Request.InputStream), contentType.Substring(at + 9).Trim('"'));
            XElement document = parts.Length == 2 ? Json.Parse(Encoding.UTF8.GetString(parts[0].Content)) : null;
            if (document == null || document.Element("commonAttributes") == null)
            {
                Error(call, 400, "INVALID_INPUT", "Expected the document's JSON and its source");
                return;
            }
            string id = Guid.NewGuid().ToString("N");
            Json.Set(document, Json.Str("id", id));
            Json.Set(document, Json.Str("sourceType", parts[1].ContentType));
            File.WriteAllBytes(call.FileIn("sources", id), parts[1].Content);
            call.Save("documents", id, document);
            call.Context.Response.Headers["Location"] = call.BaseUrl(Prefix) + "/v2/documents/" + id;
            call.Reply(201, document);
        }

        private void SetPermission(RestCall call, string id, string permissionId)
        {
            XElement permission = call.Json;
            if (permission == null || Json.Get(permission, "type") == null)
            {
                Error(call, 400, "INVALID_INPUT", "A permission needs its type");
                return;
            }
            Json.Set(permission, Json.Str("id", permissionId));
            XElement document = call.Load("documents", id);
            var permissions = Json.Items(document, "permissions").Where(e => Json.Get(e, "id") != permissionId).Concat(new[] { permission });
            Json.Set(document, Json.Array("permissions", permissions.ToList()));
            call.Save("documents", id, document);
            call.Reply(200, permission);
        }

        private class Part
        {
            public string ContentType;
            public byte[] Content;
        }

        private static byte[] ReadAll(Stream stream)
        {
            var buffer = new MemoryStream();
            stream.CopyTo(buffer);
            return buffer.ToArray();
        }

        /// <summary>The parts of a multipart body: each one's Content-Type and the bytes after its blank line.</summary>
        private static Part[] Parts(byte[] body, string boundary)
        {
            byte[] delimiter = Encoding.ASCII.GetBytes("--" + boundary);
            var starts = Enumerable.Range(0, body.Length - delimiter.Length + 1)
                .Where(i => !delimiter.Where((b, j) => body[i + j] != b).Any()).ToList();
            return starts.Take(starts.Count - 1).Select((start, n) =>
            {
                int from = start + delimiter.Length + 2, to = starts[n + 1] - 2;
                string text = Encoding.ASCII.GetString(body, from, to - from);
                int blank = text.IndexOf("\r\n\r\n", StringComparison.Ordinal);
                string header = text.Substring(0, blank).Split(new[] { "\r\n" }, StringSplitOptions.None)
                    .FirstOrDefault(h => h.StartsWith("Content-Type:", StringComparison.OrdinalIgnoreCase));
                return new Part
                {
                    ContentType = header == null ? "application/octet-stream" : header.Substring(13).Trim(),
                    Content = new ArraySegment<byte>(body, from + blank + 4, to - from - blank - 4).ToArray()
                };
            }).ToArray();
        }
    }
}
