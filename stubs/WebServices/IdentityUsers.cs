// Stand-in for the identity user service (IUService) that 040 calls: realms, their personas
// (users with roles in a realm), grants, join invitations and channel confirmations. "me" is the
// caller (the credential of its Authorization header).
//   GET    /ius/v1/realms/{r}/personas?business_role=a,b   the realm's personas (of those roles)
//   POST   /ius/v1/realms/{r}/personas/invite              adds the invited personas
//   DELETE /ius/v1/personas/{id}                           removes a persona
//   GET    /ius/v1/users/{u}/personas?realm_id=r           the user's persona in the realm
//   GET    /ius/v1/users/{u}/bulk_lookup_realms?realmIdRealmFilter=&businessRoleRealmFilter=&offeringIdGrantFilter=
//   POST   /ius/v1/users/{u}/realms                        makes a realm with the user as its admin
//   POST   /ius/v1/grants/                                 grants an offering to a realm
//   POST   /ius/v1/invitations                             keeps join requests
//   POST   /ius/v1/users/{u}/confirmations                 sends a channel confirmation
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

namespace WebServices
{
    public class IdentityUserService : RestStandIn
    {
        public override string Prefix { get { return "/ius/"; } }

        protected override string Name { get { return "ius"; } }

        protected override void Serve(RestCall call)
        {
            if (!Authorized(call))
                return;
            string[] p;
            if ((p = Match(call, "GET", "v1/realms/*/personas")) != null)
                Personas(call, Personas(call).Where(x => Json.Get(x, "realmId") == p[0]), call.Query["business_role"]);
            else if ((p = Match(call, "POST", "v1/realms/*/personas/invite")) != null && call.Load("realms", p[0]) != null)
                Invite(call, p[0]);
            else if ((p = Match(call, "DELETE", "v1/personas/*")) != null && call.Delete("personas", p[0]))
                call.Reply(204);
            else if ((p = Match(call, "GET", "v1/users/*/personas")) != null)
                Personas(call, Personas(call).Where(x => Json.Get(x, "userId") == User(call, p[0]) && Json.Get(x, "realmId") == call.Query["realm_id"]), null);
            else if ((p = Match(call, "GET", "v1/users/*/bulk_lookup_realms")) != null)
                Realms(call, User(call, p[0]));
            else if ((p = Match(call, "POST", "v1/users/*/realms")) != null)
                CreateRealm(call, User(call, p[0]));
            else if (Match(call, "POST", "v1/grants") != null)
                Grant(call);
            else if (Match(call, "POST", "v1/invitations") != null)
                Store(call, "invitations", call.Json);
            else if ((p = Match(call, "POST", "v1/users/*/confirmations")) != null)
                Confirm(call, User(call, p[0]));
            else
                NotFound(call);
        }

        private static string User(RestCall call, string user)
        {
            return user == "me" ? call.Caller : user;
        }

        private static List<XElement> Personas(RestCall call)
        {
            return call.All("personas").ToList();
        }

        private static bool HasRole(XElement persona, IEnumerable<string> roles)
        {
            return Json.Items(persona, "role").Any(r => roles.Contains(Json.Get(r, "name"), StringComparer.OrdinalIgnoreCase));
        }

        private void Personas(RestCall call, IEnumerable<XElement> personas, string roles)
        {
            if (roles != null)
                personas = personas.Where(x => HasRole(x, roles.Split(',')));
            call.Reply(200, Json.Object(Json.Array("persona", personas)));
        }

        private XElement NewPersona(RestCall call, XElement persona, string realmId)
        {
            string id = Guid.NewGuid().ToString("N").Substring(0, 12);
            Json.Set(persona, Json.Str("personaId", id));
            Json.Set(persona, Json.Str("realmId", realmId));
            Json.Set(persona, Json.Str("userId", Json.Get(persona, "userId") ?? Json.Get(persona.Element("email"), "address")));
            call.Save("personas", id, persona);
            return persona;
        }

        private void Invite(RestCall call, string realmId)
        {
            var invited = Json.Items(call.Json, "persona").ToList();
            if (invited.Count == 0)
            {
                Error(call, 400, "INVALID_INPUT", "No persona to invite");
                return;
            }
            call.Reply(200, Json.Object(Json.Array("persona", invited.Select(x => NewPersona(call, x, realmId)).ToList())));
        }

        private void Realms(RestCall call, string user)
        {
            string realmFilter = call.Query["realmIdRealmFilter"], offering = call.Query["offeringIdGrantFilter"];
            var roles = (call.Query["businessRoleRealmFilter"] ?? "ADMIN").Split(',');
            var realmIds = Personas(call).Where(x => Json.Get(x, "userId") == user && HasRole(x, roles)).Select(x => Json.Get(x, "realmId"))
                .Where(r => realmFilter == null || realmFilter == "ALL" || realmFilter.Split(',').Contains(r)).Distinct();
            var realms = realmIds.Select(r => call.Load("realms", r)).Where(r => r != null).Select(realm =>
            {
                var grants = call.All("grants").Where(g => Json.Get(g, "realmId") == Json.Get(realm, "realmId")
                    && (string.IsNullOrEmpty(offering) || Json.Get(g, "offeringId") == offering));
                Json.Set(realm, Json.Array("grant", grants.ToList()));
                return realm;
            });
            call.Reply(200, Json.Object(Json.Array("realm", realms.ToList())));
        }

        private void CreateRealm(RestCall call, string user)
        {
            XElement realm = call.Json;
            if (realm == null || !Json.Items(realm, "displayName").Any())
            {
                Error(call, 400, "INVALID_INPUT", "A realm needs a displayName");
                return;
            }
            string realmId = (DateTime.UtcNow.Ticks % 1000000000000).ToString();
            Json.Set(realm, Json.Str("realmId", realmId));
            call.Save("realms", realmId, realm);
            NewPersona(call, Json.Object(Json.Str("userId", user), Json.Str("personaType", "USER"),
                Json.Array("role", new[] { Json.Object(Json.Str("roleType", "business"), Json.Str("name", "ADMIN")) })), realmId);
            call.Reply(200, realm);
        }

        private void Grant(RestCall call)
        {
            XElement grant = call.Json;
            if (call.Load("realms", Json.Get(grant, "realmId") ?? "") == null || Json.Get(grant, "offeringId") == null)
            {
                Error(call, 400, "INVALID_INPUT", "A grant needs a known realmId and an offeringId");
                return;
            }
            Json.Set(grant, Json.Str("grantId", Guid.NewGuid().ToString("N").Substring(0, 12)));
            Json.Set(grant, Json.Str("status", "ACTIVE"));
            Store(call, "grants", grant, Json.Get(grant, "grantId"));
        }

        private void Confirm(RestCall call, string user)
        {
            XElement confirmation = call.Json;
            if (Json.Get(confirmation, "channelType") == null)
            {
                Error(call, 400, "INVALID_INPUT", "channelType is required");
                return;
            }
            Json.Set(confirmation, Json.Str("confirmationId", Guid.NewGuid().ToString("N")));
            Json.Set(confirmation, Json.Str("channelStatus", Json.Get(confirmation, "sendNotification") == "true" ? "SENT" : "PENDING"));
            Json.Set(confirmation, Json.Str("userId", user));
            Store(call, "confirmations", confirmation, Json.Get(confirmation, "confirmationId"));
        }

        private static void Store(RestCall call, string collection, XElement json, string id = null)
        {
            call.Save(collection, id ?? Guid.NewGuid().ToString("N"), json);
            call.Reply(200, json);
        }
    }
}
