// Stand-in for the customer-realm service (CSAuthSvc) that 040 calls: firms (by entity id or
// customer account number) and the realms made or set for them.
//   GET  /csauth/v1/realminfo/{account}?accountZip=Z      realm information of a firm
//   PUT  /csauth/v1/firminfo/{firm}/realm?realmId=R        sets the firm's realm
//   POST /csauth/v1/firminfo/{firm}/realm                  makes a realm for the firm
//   GET  /csauth/v1/integration/oauth/{clientId}?source=S  checks of an integration client (a firm)
using System;
using System.Linq;
using System.Xml.Linq;

namespace WebServices
{
    public class CustomerRealmService : RestStandIn
    {
        public override string Prefix { get { return "/csauth/"; } }

        protected override string Name { get { return "csauth"; } }

        protected override void Serve(RestCall call)
        {
            if (!Authorized(call))
                return;
            string[] p;
            if ((p = Match(call, "GET", "v1/realminfo/*")) != null)
                RealmInfo(call, p[0]);
            else if ((p = Match(call, "PUT", "v1/firminfo/*/realm")) != null)
                SetRealm(call, p[0], call.Query["realmId"]);
            else if ((p = Match(call, "POST", "v1/firminfo/*/realm")) != null)
                CreateRealm(call, p[0]);
            else if ((p = Match(call, "GET", "v1/integration/oauth/*")) != null)
                Integration(call, p[0]);
            else
                NotFound(call);
        }

        private void RealmInfo(RestCall call, string account)
        {
            if (string.IsNullOrEmpty(call.Query["accountZip"]))
            {
                Error(call, 400, "INVALID_INPUT", "accountZip is required");
                return;
            }
            XElement firm = call.Load("firms", account);
            string realmId = Json.Get(firm, "realmId");
            call.Reply(200, Json.Object(Json.Bool("realmCreated", realmId != null), Json.Bool("noCACIFound", firm == null),
                firm == null ? Json.Str("firm", null) : Json.As("firm", firm),
                Json.Array("realmChoices", call.All("realms").Where(r => Json.Get(r, "firm") == account))));
        }

        private void SetRealm(RestCall call, string firmId, string realmId)
        {
            if (string.IsNullOrEmpty(realmId))
            {
                Error(call, 400, "INVALID_INPUT", "realmId is required");
                return;
            }
            XElement firm = call.Load("firms", firmId) ?? Json.Object(Json.Str("entityId", firmId));
            Json.Set(firm, Json.Str("realmId", realmId));
            call.Save("firms", firmId, firm);
            call.Reply(200, Json.Str("root", realmId));
        }

        private void CreateRealm(RestCall call, string firmId)
        {
            XElement realm = call.Json;
            if (realm == null || !Json.Items(realm, "displayName").Any())
            {
                Error(call, 400, "INVALID_INPUT", "A realm needs a displayName");
                return;
            }
            string realmId = Json.Get(realm, "realmId") ?? (DateTime.UtcNow.Ticks % 1000000000000).ToString();
            Json.Set(realm, Json.Str("realmId", realmId));
            Json.Set(realm, Json.Str("firm", firmId));
            call.Save("realms", realmId, realm);
            XElement firm = call.Load("firms", firmId) ?? Json.Object(Json.Str("entityId", firmId));
            Json.Set(firm, Json.Str("realmId", realmId));
            Json.Set(firm, Json.As("names", Json.Object(Json.Array("primary", Json.Items(realm, "displayName")))));
            call.Save("firms", firmId, firm);
            call.Reply(200, realm);
        }

        private void Integration(RestCall call, string clientId)
        {
            if (string.IsNullOrEmpty(call.Query["source"]))
            {
                Error(call, 400, "INVALID_INPUT", "source is required");
                return;
            }
            XElement firm = call.Load("firms", clientId);
            bool passed = Json.Get(firm, "realmId") != null;
            call.Reply(200, Json.Object(
                Json.As("Partner", Json.Object(Json.Str("Name", call.Query["source"]), Json.Str("ClientId", clientId))),
                Json.As("Checks", Json.Object(Check("GRANTS_CHECK", passed), Check("ROLES_CHECK", firm != null), Check("CONSENT_CHECK", passed)))));
        }

        private static XElement Check(string name, bool passed)
        {
            return Json.As(name, Json.Object(Json.Bool("Passed", passed)));
        }
    }
}
