// Stand-in for Azure Key Vault's secrets API, where 043 QuickBooksOnline reads the QuickBooks Online client id and
// secret (the application setting KeyVaultURI points at <host>/keyvault/). Secrets are kept as JSON files under
// <data folder>/keyvault/secrets/; every call needs an Authorization header (the caller).
//   PUT secrets/{name}   {"value": "..."}   stores the secret (setup; the vault owner's part)
//   GET secrets/{name}                      {"value": "...", "id": ...}, or 404 SecretNotFound
using System.Xml.Linq;

namespace WebServices
{
    public class KeyVaultStandIn : RestStandIn
    {
        public override string Prefix { get { return "/keyvault/"; } }

        protected override string Name { get { return "keyvault"; } }

        protected override void Error(RestCall call, int status, string code, string message)
        {
            call.Reply(status, Json.Object(new XElement("error", new XAttribute("type", "object"), Json.Str("code", code), Json.Str("message", message))));
        }

        protected override void Serve(RestCall call)
        {
            if (!Authorized(call))
                return;
            string[] name = Match(call, "GET", "secrets/*") ?? Match(call, "PUT", "secrets/*");
            if (name == null)
            {
                NotFound(call);
                return;
            }
            if (call.Method == "PUT")
            {
                string value = Json.Get(call.Json, "value");
                if (value == null)
                {
                    Error(call, 400, "BadParameter", "The secret's value is missing");
                    return;
                }
                call.Save("secrets", name[0], Json.Object(Json.Str("value", value), Json.Str("id", call.BaseUrl(Prefix) + "/secrets/" + name[0])));
            }
            XElement secret = call.Load("secrets", name[0]);
            if (secret == null)
                Error(call, 404, "SecretNotFound", "A secret with (name/id) " + name[0] + " was not found in this key vault");
            else
                call.Reply(200, secret);
        }
    }
}
