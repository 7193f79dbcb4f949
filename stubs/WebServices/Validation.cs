// Stand-in for the validation service (ValidationService, VDS) that 040 checks addresses, bank
// accounts, phone numbers, EINs and SSNs with. It checks the form of what it is sent (digits,
// ABA routing checksum, SSN and EIN number rules, required address parts); a wrong value is a 400
// with {Errors:[{message, type, moreInfo:{validationErrorDetail:{constraint, location}}}]}.
// Addresses and bank accounts that pass are kept: a later address on a known street with another
// postal code or region answers VerifyLevel INTERACTION_REQUIRED with the known ones as matches,
// and a bank lookup answers the account last validated with that routing number.
//   POST /vds/v2/physicaladdress   POST /vds/v2/cdm/bankaccount   POST /vds/v2/lookups/banks
//   POST /vds/v2/phone             POST /vds/v2/businessinfo/tin  POST /vds/v2/lookups/ssn
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using System.Xml.Linq;

namespace WebServices
{
    public class ValidationService : RestStandIn
    {
        private static readonly string[] UnusedEinPrefixes = { "00", "07", "08", "09", "17", "18", "19", "28", "29", "49", "69", "70", "78", "79", "89", "96", "97" };

        public override string Prefix { get { return "/vds/"; } }

        protected override string Name { get { return "vds"; } }

        protected override void Error(RestCall call, int status, string code, string message)
        {
            Errors(call, status, new[] { Tuple.Create((string)null, code, message) });
        }

        /// <summary>Answers the errors: each one's field (location), rule broken (constraint) and message.</summary>
        private static void Errors(RestCall call, int status, IEnumerable<Tuple<string, string, string>> errors)
        {
            call.Reply(status, Json.Object(Json.Array("Errors", errors.Select(e => Json.Object(Json.Str("message", e.Item3),
                Json.Str("type", status < 500 ? "VALIDATION" : "SYSTEM"),
                Json.As("moreInfo", Json.Object(Json.As("validationErrorDetail", Json.Object(Json.Str("constraint", e.Item2), Json.Str("location", e.Item1))))))).ToList())));
        }

        protected override void Serve(RestCall call)
        {
            if (!Authorized(call))
                return;
            XElement value = call.Json;
            var errors = new List<Tuple<string, string, string>>();
            Action<bool, string, string> check = (ok, field, rule) => { if (!ok) errors.Add(Tuple.Create(field, rule, field + " is not valid (" + rule + ")")); };
            Func<string, string> digits = field => Regex.Replace(Json.Get(value, field) ?? "", @"\D", "");
            Action answer = () => { if (errors.Count > 0) Errors(call, 400, errors); else call.Reply(200, value); };

            switch (call.Method + " " + call.Path)
            {
                case "POST v2/physicaladdress":
                    foreach (string field in new[] { "streetAddress", "city", "region", "postalCode" })
                        check(!string.IsNullOrWhiteSpace(Json.Get(value, field)), field, "required");
                    check(Regex.IsMatch(Json.Get(value, "postalCode") ?? "", @"^\d{5}(-\d{4})?$"), "postalCode", "format");
                    if (errors.Count == 0)
                        Address(call, value);
                    else
                        answer();
                    break;
                case "POST v2/cdm/bankaccount":
                    check(RoutingNumber(digits("routingNumber")), "routingNumber", "checksum");
                    check(Regex.IsMatch(Json.Get(value, "accountNumber") ?? "", @"^\d{4,17}$"), "accountNumber", "format");
                    if (errors.Count == 0)
                        call.Save("banks", digits("routingNumber"), value);
                    answer();
                    break;
                case "POST v2/lookups/banks":
                    XElement bank = call.Load("banks", digits("routingNumber"));
                    if (bank == null)
                        NotFound(call);
                    else
                        call.Reply(200, bank);
                    break;
                case "POST v2/phone":
                    string phone = digits("value");
                    phone = phone.Length == 11 && phone[0] == '1' ? phone.Substring(1) : phone;
                    check(phone.Length == 10 && phone[0] >= '2', "value", "phone");
                    if (errors.Count == 0)
                        Json.Set(value, Json.Str("value", "(" + phone.Substring(0, 3) + ") " + phone.Substring(3, 3) + "-" + phone.Substring(6)));
                    answer();
                    break;
                case "POST v2/businessinfo/tin":
                    string ein = digits("ein");
                    check(ein.Length == 9 && !UnusedEinPrefixes.Contains(ein.Substring(0, 2)), "ein", "ein");
                    answer();
                    break;
                case "POST v2/lookups/ssn":
                    string ssn = digits("ssn");
                    check(ssn.Length == 9 && ssn.Substring(0, 3) != "000" && ssn.Substring(0, 3) != "666" && ssn[0] != '9'
                        && ssn.Substring(3, 2) != "00" && ssn.Substring(5) != "0000", "ssn", "ssn");
                    answer();
                    break;
                default:
                    NotFound(call);
                    break;
            }
        }

        /// <summary>An ABA routing number: nine digits whose weighted sum (3, 7, 1) is a multiple of ten.</summary>
        private static bool RoutingNumber(string number)
        {
            return number.Length == 9 && number.Select((c, i) => (c - '0') * new[] { 3, 7, 1 }[i % 3]).Sum() % 10 == 0;
        }

        private static void Address(RestCall call, XElement address)
        {
            Func<XElement, string> street = a => (Json.Get(a, "streetAddress") + "|" + Json.Get(a, "city")).ToUpperInvariant();
            Func<XElement, string> key = a => (street(a) + "|" + Json.Get(a, "region") + "|" + Json.Get(a, "postalCode")).ToUpperInvariant();
            var known = call.All("addresses").Where(a => street(a) == street(address)).ToList();
            if (known.Count > 0 && known.All(a => key(a) != key(address)))
            {
                call.Context.Response.Headers["VerifyLevel"] = "INTERACTION_REQUIRED";
                call.Reply(200, Json.Object(Json.Array("address", known), Json.Str("count", known.Count.ToString())));
                return;
            }
            call.Save("addresses", Guid.NewGuid().ToString("N"), address);
            call.Context.Response.Headers["VerifyLevel"] = "VERIFIED";
            call.Reply(200, address);
        }
    }
}
