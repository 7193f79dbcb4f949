// Stand-in for the workflow service (WorkflowService, WMS) that 040 keeps document jobs in.
//   POST /wms/v1/jobs              makes a job (id, version 1, created)
//   GET  /wms/v1/jobs?begin_date=MM-dd-yyyy&...   the jobs made since that date whose
//                                  properties equal the other query values
//   GET  /wms/v1/jobs/{id}         one job
//   PUT  /wms/v1/jobs/{id}         replaces a job (version + 1, lastUpdated)
using System;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;

namespace WebServices
{
    public class WorkflowService : RestStandIn
    {
        public override string Prefix { get { return "/wms/"; } }

        protected override string Name { get { return "wms"; } }

        protected override void Serve(RestCall call)
        {
            if (!Authorized(call))
                return;
            string[] p;
            if (Match(call, "POST", "v1/jobs") != null)
                Save(call, call.Json, Guid.NewGuid().ToString(), 1, "created");
            else if (Match(call, "GET", "v1/jobs") != null)
                Jobs(call);
            else if ((p = Match(call, "GET", "v1/jobs/*")) != null && call.Load("jobs", p[0]) != null)
                call.Reply(200, call.Load("jobs", p[0]));
            else if ((p = Match(call, "PUT", "v1/jobs/*")) != null && call.Load("jobs", p[0]) != null)
                Save(call, call.Json, p[0], long.Parse(Json.Get(call.Load("jobs", p[0]), "version")) + 1, "lastUpdated");
            else
                NotFound(call);
        }

        private void Save(RestCall call, XElement job, string id, long version, string stamp)
        {
            if (job == null || string.IsNullOrEmpty(Json.Get(job, "status")))
            {
                Error(call, 400, "INVALID_INPUT", "A job needs its status");
                return;
            }
            XElement old = call.Load("jobs", id);
            Json.Set(job, Json.As("id", Json.Object(Json.Str("domain", "WMS"), Json.Str("value", id), Json.Str("type", "JOB"))));
            Json.Set(job, Json.Num("version", version));
            Json.Set(job, Json.As(stamp, Json.Object(Json.Str("on", DateTime.UtcNow.ToString("o")), Json.As("by", Json.Object(Json.Str("value", call.Caller))))));
            if (old != null && old.Element("created") != null)
                Json.Set(job, old.Element("created"));
            call.Save("jobs", id, job);
            call.Reply(200, job);
        }

        private void Jobs(RestCall call)
        {
            DateTime since;
            if (!DateTime.TryParseExact(call.Query["begin_date"], "MM-dd-yyyy", CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal | DateTimeStyles.AdjustToUniversal, out since))
            {
                Error(call, 400, "INVALID_INPUT", "begin_date (MM-dd-yyyy) is required");
                return;
            }
            var filters = call.Query.AllKeys.Where(k => k != "begin_date").ToList();
            var jobs = call.All("jobs").Where(j => DateTime.Parse(Json.Get(j.Element("created"), "on"), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind) >= since
                && filters.All(k => Json.Get(j, k) == call.Query[k]));
            call.Reply(200, Json.Array("root", jobs.ToList()));
        }
    }
}
