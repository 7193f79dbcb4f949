// Stand-in for the e-file signature service (EF5500Svc) that 040 calls: signature requests of tax
// returns, kept by tax return id.
//   POST /ef5500/v1/returnInfo/return                        stores a signature request
//   GET  /ef5500/v1/returnInfo/return/{taxReturnId}          one request
//   GET  /ef5500/v1/returnInfo/return  (headers forceAll, taxYear)  the year's requests; without
//        forceAll only those with signees not yet downloaded
//   PUT  /ef5500/v1/returnInfo/return                        updates a request's return information
//   PUT  /ef5500/v1/returnInfo/markSignatureDownloaded/{id}  {signeeIds}: marks signees downloaded
using System;
using System.Linq;
using System.Xml.Linq;

namespace WebServices
{
    public class EfileSignatureService : RestStandIn
    {
        public override string Prefix { get { return "/ef5500/"; } }

        protected override string Name { get { return "ef5500"; } }

        protected override void Serve(RestCall call)
        {
            if (!Authorized(call))
                return;
            string[] p;
            if (Match(call, "POST", "v1/returnInfo/return") != null)
                Create(call);
            else if ((p = Match(call, "GET", "v1/returnInfo/return/*")) != null)
                Get(call, p[0]);
            else if (Match(call, "GET", "v1/returnInfo/return") != null)
                OfYear(call);
            else if (Match(call, "PUT", "v1/returnInfo/return") != null)
                Update(call);
            else if ((p = Match(call, "PUT", "v1/returnInfo/markSignatureDownloaded/*")) != null)
                MarkDownloaded(call, p[0]);
            else
                NotFound(call);
        }

        private void Create(RestCall call)
        {
            XElement signature = call.Json;
            string id = Json.Get(signature, "taxReturnId");
            if (id == null || Json.Get(signature, "documentUrl") == null)
            {
                Error(call, 400, "INVALID_INPUT", "taxReturnId and documentUrl are required");
                return;
            }
            Json.Set(signature, Json.Str("returnInfoId", Guid.NewGuid().ToString("N")));
            foreach (XElement signee in Json.Items(signature, "signees"))
            {
                Json.Set(signee, Json.Str("signeeId", Json.Get(signee, "signeeId") ?? Guid.NewGuid().ToString("N")));
                Json.Set(signee, Json.Str("status", Json.Get(signee, "status") ?? "SENT"));
            }
            call.Save("returns", id, signature);
            call.Reply(200, signature);
        }

        private void Get(RestCall call, string id)
        {
            XElement signature = call.Load("returns", id);
            if (signature == null)
                NotFound(call);
            else
                call.Reply(200, signature);
        }

        private void OfYear(RestCall call)
        {
            bool all = string.Equals(call.Headers["forceAll"], "true", StringComparison.OrdinalIgnoreCase);
            var found = call.All("returns").Where(r => Json.Get(r, "year") == call.Headers["taxYear"]
                && (all || Json.Items(r, "signees").Any(s => Json.Get(s, "status") != "DOWNLOADED")));
            call.Reply(200, Json.Object(Json.Array("signatureDetails", found)));
        }

        private void Update(RestCall call)
        {
            XElement info = call.Json;
            XElement signature = call.Load("returns", Json.Get(info, "taxReturnId") ?? "");
            if (signature == null)
            {
                NotFound(call);
                return;
            }
            foreach (XElement member in info.Elements().Where(e => (string)e.Attribute("type") != "null"))
                Json.Set(signature, member);
            call.Save("returns", Json.Get(info, "taxReturnId"), signature);
            call.Reply(200, info);
        }

        private void MarkDownloaded(RestCall call, string id)
        {
            XElement signature = call.Load("returns", id);
            if (signature == null)
            {
                NotFound(call);
                return;
            }
            var ids = Json.Items(call.Json, "signeeIds").Select(i => i.Value).ToList();
            foreach (XElement signee in Json.Items(signature, "signees").Where(s => ids.Contains(Json.Get(s, "signeeId"))))
                Json.Set(signee, Json.Str("status", "DOWNLOADED"));
            call.Save("returns", id, signature);
            call.Reply(200, call.Json);
        }
    }
}
