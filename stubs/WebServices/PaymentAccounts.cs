// Stand-in for the payment account service (PaymentAccountService) that 040 applies for merchant
// accounts with. A payment stand-in answers unpaid: every application stays PENDING, whatever
// onboarding decision the caller asks for. "me" is the caller (its Authorization credential).
//   POST /pas/v2/accounts                applies for an account (PaymentsAccount)
//   GET  /pas/v2/accounts                the caller's accounts
//   GET  /pas/v2/users/{u}/companies     the companies (realms) of the user's applications
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

namespace WebServices
{
    public class PaymentAccountStandIn : RestStandIn
    {
        private const string Pending = "PENDING";

        public override string Prefix { get { return "/pas/"; } }

        protected override string Name { get { return "pas"; } }

        protected override void Serve(RestCall call)
        {
            if (!Authorized(call))
                return;
            string[] p;
            if (Match(call, "POST", "v2/accounts") != null)
                Apply(call);
            else if (Match(call, "GET", "v2/accounts") != null)
                call.Reply(200, Json.Object(Json.Array("PaymentsAccount", Accounts(call, call.Caller).Select(a => Json.Object(
                    Json.Str("AccountNumber", Json.Get(a, "accountNumber")), Json.Str("RealmId", Json.Get(a, "realmId")), Json.Str("Status", Pending),
                    Json.As("AccountPreferences", Json.Object(Json.Str("Locale", Json.Get(a.Element("AccountPreferences"), "locale")))),
                    a.Element("BusinessInfo") ?? Json.Str("BusinessInfo", null))).ToList())));
            else if ((p = Match(call, "GET", "v2/users/*/companies")) != null)
                call.Reply(200, Json.Object(Json.Array("companies", Accounts(call, p[0] == "me" ? call.Caller : p[0]).Select(a => Json.Object(
                    Json.Str("realmId", Json.Get(a, "realmId")),
                    Json.Array("names", new[] { Json.Str("item", Json.Get(a.Element("BusinessInfo"), "businessName")) }),
                    Json.As("moneyIn", Json.Object(Json.Str("status", Pending), Json.As("bankAccounts", a.Element("BankAccount") ?? Json.Array("x", new XElement[0])))),
                    Json.Array("roles", new[] { Json.Object(Json.Str("name", "owner")) }))).ToList())));
            else
                NotFound(call);
        }

        private static IEnumerable<XElement> Accounts(RestCall call, string user)
        {
            return call.All("accounts").Where(a => Json.Get(a, "owner") == user);
        }

        private void Apply(RestCall call)
        {
            XElement account = call.Json;
            if (Json.Get(account, "realmId") == null || account.Element("BusinessInfo") == null)
            {
                Error(call, 400, "INVALID_INPUT", "realmId and BusinessInfo are required");
                return;
            }
            string number = (DateTime.UtcNow.Ticks % 10000000000).ToString("D10");
            Json.Set(account, Json.Str("caseStatus", Pending));
            Json.Set(account, Json.Str("accountNumber", number));
            Json.Set(account, Json.Str("owner", call.Caller));
            call.Save("accounts", number, account);
            call.Reply(200, account);
        }
    }
}
