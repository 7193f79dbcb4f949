// Stand-in for the software release service (SoftwareReleaseSvc) that 040 asks for a product's
// release catalog. The releases are the files put under the data folder:
// <data>/srs/<productCode>/<majorVersion>/<status>/<file>; the catalog lists each file with its
// size, time and SHA-1 hash.
//   GET /srs/v1/products/{code}?major-version=M[&status=S]
using System;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Xml.Linq;

namespace WebServices
{
    public class SoftwareReleaseService : RestStandIn
    {
        public override string Prefix { get { return "/srs/"; } }

        protected override string Name { get { return "srs"; } }

        protected override void Serve(RestCall call)
        {
            string[] p = Match(call, "GET", "v1/products/*");
            string major = call.Query["major-version"];
            string folder = p == null || major == null ? null : Path.Combine(call.Host.DataFolder, Name, p[0], major);
            if (!Authorized(call))
                return;
            if (folder == null || !Directory.Exists(folder))
            {
                NotFound(call);
                return;
            }
            string status = call.Query["status"];
            var files = Directory.GetDirectories(folder).Where(d => status == null || Path.GetFileName(d) == status)
                .SelectMany(Directory.GetFiles).OrderBy(f => f, StringComparer.Ordinal).ToList();
            int id = 1;
            var items = files.Select(f => Json.Object(Json.Str("fileName", Path.GetFileName(f)), Json.Str("size", new FileInfo(f).Length.ToString()),
                Json.Str("timestamp", File.GetLastWriteTimeUtc(f).ToString("o")), Json.Str("hash", Hash(f)),
                Json.Str("releaseStatus", Path.GetFileName(Path.GetDirectoryName(f))),
                Json.Str("urn", "urn:" + p[0] + ":" + major + ":" + Path.GetFileName(f)), Json.Num("id", id++))).ToList();
            call.Reply(200, Json.Object(Json.Str("productCode", p[0]), Json.Str("majorVersion", major), Json.Str("status", status ?? "Release"),
                Json.Array("productReleaseRevision", new[] { Json.Object(Json.Str("major", major), Json.Str("minor", "0"), Json.Str("revision", "0"),
                    Json.Str("releaseDate", files.Count == 0 ? null : files.Max(f => File.GetLastWriteTimeUtc(f)).ToString("o"))) }),
                Json.As("fileItems", Json.Object(Json.Array("fileItem", items)))));
        }

        private static string Hash(string file)
        {
            using (var sha = SHA1.Create())
            using (var stream = File.OpenRead(file))
                return BitConverter.ToString(sha.ComputeHash(stream)).Replace("-", "").ToLowerInvariant();
        }
    }
}
