// Stand-in for the account-session service (ACService) that 040 asks for the user's session:
//   GET /acs/v1/sessions/usersession  (headers Authorization, app, key)
// One session is kept for each caller and application, made on the first call and revalidated on each.
using System;
using System.Xml.Linq;

namespace WebServices
{
    public class AccountSessionService : RestStandIn
    {
        public override string Prefix { get { return "/acs/"; } }

        protected override string Name { get { return "acs"; } }

        protected override void Serve(RestCall call)
        {
            if (call.Method != "GET" || call.Path != "v1/sessions/usersession")
            {
                NotFound(call);
                return;
            }
            if (!Authorized(call))
                return;
            string app = call.Headers["app"];
            if (string.IsNullOrEmpty(app) || string.IsNullOrEmpty(call.Headers["key"]))
            {
                Error(call, 400, "INVALID_INPUT", "The app and key headers are required");
                return;
            }
            string id = call.Caller + "-" + app;
            string now = DateTime.UtcNow.ToString("o");
            XElement session = call.Load("sessions", id) ?? Json.Object(Json.Str("acssessionId", Guid.NewGuid().ToString("N")),
                Json.Str("acsticket", Guid.NewGuid().ToString("N")), Json.Str("acsuserId", call.Caller), Json.Str("acsappId", app),
                Json.Str("iamauthId", call.Caller), Json.Str("iamticket", call.Caller), Json.Str("issued", now));
            Json.Set(session, Json.Str("iamticketLastValidated", now));
            call.Save("sessions", id, session);
            call.Reply(200, session);
        }
    }
}
