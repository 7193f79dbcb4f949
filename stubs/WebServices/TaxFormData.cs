// Stand-in for the tax-form data service (FIDO) that 040 invites clients to and reads their tax
// form data from. Each invitee gets a job whose document holds the recognition results of what
// was sent for that invitee. Errors are {code, message, detail, type}.
//   POST /fido/v1/invitations        {invitees:[...]} -> {inviteeResults:[...]}
//   GET  /fido/v1/jobs               the jobs
//   PUT  /fido/v1/jobs/{id}          updates a job's status and parameters
//   POST /fido/v1/metrics            keeps the metrics sent
//   GET  /fido/v1/documents/{id}     a job's document (XML)
using System;
using System.Linq;
using System.Security;
using System.Xml.Linq;

namespace WebServices
{
    public class TaxFormDataService : RestStandIn
    {
        public override string Prefix { get { return "/fido/"; } }

        protected override string Name { get { return "fido"; } }

        protected override void Error(RestCall call, int status, string code, string message)
        {
            call.Reply(status, Json.Object(Json.Str("code", code), Json.Str("message", message),
                Json.Str("detail", call.Method + " " + call.Path), Json.Str("type", status < 500 ? "INPUT" : "SYSTEM")));
        }

        protected override void Serve(RestCall call)
        {
            if (!Authorized(call))
                return;
            string[] p;
            if (Match(call, "POST", "v1/invitations") != null)
                Invite(call);
            else if (Match(call, "GET", "v1/jobs") != null)
                call.Reply(200, Json.Array("root", call.All("jobs")));
            else if ((p = Match(call, "PUT", "v1/jobs/*")) != null && call.Load("jobs", p[0]) != null)
                UpdateJob(call, call.Load("jobs", p[0]));
            else if (Match(call, "POST", "v1/metrics") != null)
            {
                call.Save("metrics", DateTime.UtcNow.Ticks.ToString(), call.Json);
                call.Reply(204);
            }
            else if ((p = Match(call, "GET", "v1/documents/*")) != null && call.Load("documents", p[0]) != null)
                Host.Reply(call.Context, 200, "application/xml", Json.Get(call.Load("documents", p[0]), "xml"));
            else
                NotFound(call);
        }

        private void Invite(RestCall call)
        {
            var invitees = Json.Items(call.Json, "invitees").ToList();
            if (invitees.Count == 0 || invitees.Any(i => string.IsNullOrEmpty(Json.Get(i, "email"))))
            {
                Error(call, 400, "INVALID_INVITEE", "Every invitation needs invitees with an email address");
                return;
            }
            var results = invitees.Select(invitee =>
            {
                string id = Guid.NewGuid().ToString("N");
                string[] fields = { "firstName", "lastName", "email" };
                var job = Json.Object(Json.Str("id", id), Json.Str("realmId", call.Caller), Json.Str("documentUrl", call.BaseUrl(Prefix) + "/v1/documents/" + id),
                    Json.Num("status", 0), Json.As("params", Json.Object(fields.Select(f => Json.Str(f, Json.Get(invitee, f))))));
                call.Save("jobs", id, job);
                string results = string.Concat(fields.Select(f => "<Field name=\"" + f + "\">" + SecurityElement.Escape(Json.Get(invitee, f)) + "</Field>"));
                call.Save("documents", id, Json.Object(Json.Str("xml", "<TaxFormData><RecognitionResults>" + results + "</RecognitionResults></TaxFormData>")));
                return Json.Object(fields.Select(f => Json.Str(f, Json.Get(invitee, f))), Json.Str("resourceUrl", call.BaseUrl(Prefix) + "/v1/jobs/" + id),
                    Json.Bool("success", true), Json.Num("status", 0));
            }).ToList();
            call.Reply(200, Json.Object(Json.Array("inviteeResults", results)));
        }

        private void UpdateJob(RestCall call, XElement job)
        {
            XElement update = call.Json;
            if (Json.Get(update, "status") == null)
            {
                Error(call, 400, "INVALID_STATUS", "A job update needs its status");
                return;
            }
            Json.Set(job, update.Element("status"));
            if (update.Element("params") != null && (string)update.Element("params").Attribute("type") == "object")
                Json.Set(job, update.Element("params"));
            call.Save("jobs", Json.Get(job, "id"), job);
            call.Reply(200, job);
        }
    }
}
