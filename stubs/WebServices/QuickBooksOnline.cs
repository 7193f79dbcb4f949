// Stand-in for QuickBooks Online (the accounting REST API, at <host>/qbo/) and for Intuit's OAuth 2 sign-in (at
// <host>/intuit-oauth/), which 043 QuickBooksOnline reaches through the SDK stand-in in stubs/Intuit.Ipp.*.
// Sign-in is not rebuilt: "authorize" signs the client's user in at once, into the client's own company (made,
// with a new company's starter lists, the first time), and redirects with a code; the code and later the refresh
// token are traded for tokens (an access token lasts 60 minutes; a refresh token is used once).
//   GET  intuit-oauth/authorize?client_id&redirect_uri&response_type=code&state  -> 302 redirect_uri?code&state&realmId
//   POST intuit-oauth/tokens/bearer  (Basic client:secret; grant_type=authorization_code&code&redirect_uri |
//        grant_type=refresh_token&refresh_token)  -> {access_token, refresh_token, expires_in, x_refresh_token_expires_in}
// The company keeps customers, employees, items, accounts, tax codes, payment methods, invoices, credit memos and
// payments as JSON files under <data folder>/qbo/<realm>/<entity>/, and keeps the open balances of customers and
// invoices. Each call needs the bearer token of that company:
//   POST qbo/v3/company/{realm}/{entity}[?operation=update]   create, or update (full or sparse) at the current SyncToken
//   GET  qbo/v3/company/{realm}/{entity}/{id}
//   GET  qbo/v3/company/{realm}/query?query=SELECT * FROM X [WHERE f op 'v' [AND ...]] [STARTPOSITION n] [MAXRESULTS m]
// Faults answer {"Fault": {"Error": [{Message, Detail, code, element}], type}} with the service's codes: 2040 invalid
// character in a name, 2500 reference to nothing, 5010 stale SyncToken, 6000 reference to an inactive (deleted)
// entity, 6240 duplicate name, 610 no such object, 2020 required value missing, 4000 query not understood, 3200 sign-in.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Net;
using System.Xml.Linq;

namespace WebServices
{
    public class IntuitOAuthStandIn : RestStandIn
    {
        public const int AccessTokenSeconds = 3600;

        public override string Prefix { get { return "/intuit-oauth/"; } }

        protected override string Name { get { return "intuit-oauth"; } }

        protected override void Error(RestCall call, int status, string code, string message)
        {
            call.Reply(status, Json.Object(Json.Str("error", code), Json.Str("error_description", message)));
        }

        /// <summary>The company (realm) whose unexpired access token this is; null for any other token.</summary>
        public static string RealmOf(RestCall call, string accessToken)
        {
            XElement token = accessToken == null ? null : call.WithDataOf("intuit-oauth").Load("access", accessToken);
            return token != null && DateTime.Parse(Json.Get(token, "expires"), CultureInfo.InvariantCulture) > DateTime.UtcNow ? Json.Get(token, "realm") : null;
        }

        protected override void Serve(RestCall call)
        {
            if (Match(call, "GET", "authorize") != null)
                Authorize(call);
            else if (Match(call, "POST", "tokens/bearer") != null)
                Token(call);
            else
                NotFound(call);
        }

        private void Authorize(RestCall call)
        {
            string client = call.Query["client_id"], redirect = call.Query["redirect_uri"];
            if (string.IsNullOrEmpty(client) || string.IsNullOrEmpty(redirect))
            {
                Error(call, 400, "invalid_request", "client_id and redirect_uri are required");
                return;
            }
            string target = redirect + (redirect.Contains("?") ? "&" : "?") + "state=" + Uri.EscapeDataString(call.Query["state"] ?? "");
            if (call.Query["response_type"] != "code")
                target += "&error=unsupported_response_type";
            else
            {
                XElement company = call.Load("realms", client);
                if (company == null)
                {
                    company = Json.Object(Json.Str("realm", DateTime.UtcNow.Ticks.ToString(CultureInfo.InvariantCulture).Substring(0, 16)));
                    call.Save("realms", client, company);
                    QuickBooksOnlineStandIn.NewCompany(call.WithDataOf("qbo"), Json.Get(company, "realm"));
                }
                string code = Guid.NewGuid().ToString("N");
                call.Save("codes", code, Json.Object(Json.Str("client", client), Json.Str("redirect", redirect), Json.Str("realm", Json.Get(company, "realm"))));
                target += "&code=" + code + "&realmId=" + Json.Get(company, "realm");
            }
            call.Context.Response.Redirect(target);
            call.Reply(302);
        }

        private void Token(RestCall call)
        {
            string basic = call.Headers["Authorization"] ?? "";
            string[] credentials = basic.StartsWith("Basic ") ? Encoding.UTF8.GetString(Convert.FromBase64String(basic.Substring(6))).Split(new[] { ':' }, 2) : new string[0];
            if (credentials.Length != 2 || credentials[0] == "" || credentials[1] == "")
            {
                Error(call, 401, "invalid_client", "The client id and secret are required (HTTP Basic)");
                return;
            }
            var form = call.Body.Split('&').Select(p => p.Split(new[] { '=' }, 2)).Where(p => p.Length == 2)
                .GroupBy(p => WebUtility.UrlDecode(p[0])).ToDictionary(g => g.Key, g => WebUtility.UrlDecode(g.First()[1]));
            Func<string, string> field = name => form.ContainsKey(name) ? form[name] : null;
            string grantType = field("grant_type"), key = grantType == "authorization_code" ? field("code") : field("refresh_token");
            string collection = grantType == "authorization_code" ? "codes" : grantType == "refresh_token" ? "refresh" : null;
            XElement grant = collection == null || string.IsNullOrEmpty(key) ? null : call.Load(collection, key);
            if (grant == null || Json.Get(grant, "client") != credentials[0] || (collection == "codes" && Json.Get(grant, "redirect") != field("redirect_uri")))
            {
                Error(call, 400, "invalid_grant", "The " + (collection == "codes" ? "authorization code" : "refresh token") + " is invalid, used or not the client's");
                return;
            }
            call.Delete(collection, key);
            string access = Guid.NewGuid().ToString("N"), refresh = Guid.NewGuid().ToString("N"), realm = Json.Get(grant, "realm");
            call.Save("access", access, Json.Object(Json.Str("client", credentials[0]), Json.Str("realm", realm),
                Json.Str("expires", DateTime.UtcNow.AddSeconds(AccessTokenSeconds).ToString("o"))));
            call.Save("refresh", refresh, Json.Object(Json.Str("client", credentials[0]), Json.Str("realm", realm)));
            call.Reply(200, Json.Object(Json.Str("access_token", access), Json.Str("refresh_token", refresh), Json.Str("token_type", "bearer"),
                Json.Num("expires_in", AccessTokenSeconds), Json.Num("x_refresh_token_expires_in", 8726400)));
        }
    }

    public class QuickBooksOnlineStandIn : RestStandIn
    {
        private static readonly string[] Entities = { "Customer", "Employee", "Item", "Account", "TaxCode", "PaymentMethod", "Company", "Invoice", "CreditMemo", "Payment" };
        private static readonly string[] Lists = { "Customer", "Employee", "Item", "Account", "TaxCode", "PaymentMethod" };
        private static readonly string[] NameFields = { "DisplayName", "GivenName", "MiddleName", "FamilyName", "Name" };
        private static readonly Dictionary<string, string> RefTargets = new Dictionary<string, string>
        {
            { "CustomerRef", "Customer" }, { "ItemRef", "Item" }, { "TaxCodeRef", "TaxCode" }, { "DepositToAccountRef", "Account" },
            { "ARAccountRef", "Account" }, { "IncomeAccountRef", "Account" }, { "ExpenseAccountRef", "Account" }, { "PaymentMethodRef", "PaymentMethod" }
        };

        public override string Prefix { get { return "/qbo/"; } }

        protected override string Name { get { return "qbo"; } }

        protected override void Error(RestCall call, int status, string code, string message)
        {
            Fault(call, status, status == 401 ? "AUTHENTICATION" : "ValidationFault", code == "UNAUTHORIZED" ? "3200" : code, message, null, "");
        }

        private static void Fault(RestCall call, int status, string type, string code, string message, string detail, string element)
        {
            var error = Json.Object(Json.Str("Message", message), Json.Str("Detail", detail ?? message), Json.Str("code", code), Json.Str("element", element));
            call.Reply(status, Json.Object(new XElement("Fault", new XAttribute("type", "object"), Json.Array("Error", new[] { error }), Json.Str("type", type)),
                Json.Str("time", DateTime.Now.ToString("o"))));
        }

        /// <summary>A refusal of what was sent, with the service's code.</summary>
        private class Refusal : Exception
        {
            public Refusal(string code, string message, string detail, string element = "") : base(message)
            {
                Code = code;
                Detail = detail;
                Element = element;
            }

            public string Code { get; }
            public string Detail { get; }
            public string Element { get; }
        }

        /// <summary>Makes a new company with the lists a new QuickBooks Online company starts with.</summary>
        public static void NewCompany(RestCall call, string realm)
        {
            Action<string, XElement> add = (type, entity) => Store(call, realm, type, entity, true);
            add("Company", Json.Object(Json.Str("CompanyName", "Sandbox Company")));
            foreach (var account in new[] { "Services:Income", "Accounts Receivable (A/R):AccountsReceivable", "Undeposited Funds:OtherCurrentAsset", "Checking:Bank", "Cost of Labor:CostofGoodsSold" })
                add("Account", Json.Object(Json.Str("Name", account.Split(':')[0]), Json.Str("AccountType", account.Split(':')[1])));
            add("TaxCode", Json.Object(Json.Str("Name", "TAX"), Json.Str("Description", "Taxable"), Json.Bool("Taxable", true)));
            add("TaxCode", Json.Object(Json.Str("Name", "NON"), Json.Str("Description", "Non-taxable"), Json.Bool("Taxable", false)));
            foreach (var method in new[] { "Cash:NON_CREDIT_CARD", "Check:NON_CREDIT_CARD", "Visa:CREDIT_CARD" })
                add("PaymentMethod", Json.Object(Json.Str("Name", method.Split(':')[0]), Json.Str("Type", method.Split(':')[1])));
            add("Item", Json.Object(Json.Str("Name", "Services"), Json.Str("Type", "Service"), Json.Bool("Taxable", false),
                new XElement("IncomeAccountRef", new XAttribute("type", "object"), Json.Str("name", "Services"), Json.Str("Value", "1"))));
        }

        protected override void Serve(RestCall call)
        {
            string[] realm = call.Segments.Length >= 4 && call.Segments[0] == "v3" && call.Segments[1] == "company" ? new[] { call.Segments[2] } : null;
            if (realm == null)
            {
                NotFound(call);
                return;
            }
            if (IntuitOAuthStandIn.RealmOf(call, call.Caller) != realm[0])
            {
                Fault(call, 401, "AUTHENTICATION", "3200", "message=AuthenticationFailed; errorCode=003200; statusCode=401", null, "");
                return;
            }
            string resource = call.Segments[3], type = Entities.FirstOrDefault(e => e.Equals(resource, StringComparison.OrdinalIgnoreCase));
            try
            {
                if (call.Method == "GET" && resource == "query")
                    Query(call, realm[0], call.Query["query"] ?? call.Body);
                else if (type != null && call.Method == "GET" && call.Segments.Length == 5)
                    Reply(call, type, Find(call, realm[0], type, call.Segments[4]) ?? Refuse("610", "Object Not Found", "Something you're trying to use has been made inactive or deleted. Check the fields with accounts, customers, items, vendors or employees."));
                else if (type != null && type != "Company" && call.Method == "POST" && call.Segments.Length == 4)
                    Reply(call, type, call.Query["operation"] == "update" ? Update(call, realm[0], type, call.Json) : Create(call, realm[0], type, call.Json));
                else
                    NotFound(call);
            }
            catch (Refusal r)
            {
                Fault(call, 400, "ValidationFault", r.Code, r.Message, r.Detail, r.Element);
            }
        }

        private static XElement Refuse(string code, string message, string detail, string element = "")
        {
            throw new Refusal(code, message, detail, element);
        }

        private static void Reply(RestCall call, string type, XElement entity)
        {
            call.Reply(200, Json.Object(Json.As(type, entity), Json.Str("time", DateTime.Now.ToString("o"))));
        }

        private static XElement Find(RestCall call, string realm, string type, string id)
        {
            return call.Load(realm + "/" + type, id);
        }

        private static IEnumerable<XElement> All(RestCall call, string realm, string type)
        {
            return call.All(realm + "/" + type).OrderBy(e => int.Parse(Json.Get(e, "Id"), CultureInfo.InvariantCulture));
        }

        private static void Store(RestCall call, string realm, string type, XElement entity, bool isNew)
        {
            if (isNew)
            {
                int id = All(call, realm, type).Select(e => int.Parse(Json.Get(e, "Id"), CultureInfo.InvariantCulture)).DefaultIfEmpty(0).Max() + 1;
                Json.Set(entity, Json.Str("Id", id.ToString(CultureInfo.InvariantCulture)));
                Json.Set(entity, Json.Str("SyncToken", "0"));
                if (Lists.Contains(type) && entity.Element("Active") == null)
                    Json.Set(entity, Json.Bool("Active", true));
            }
            call.Save(realm + "/" + type, Json.Get(entity, "Id"), entity);
        }

        private static decimal Number(XElement json, string name)
        {
            string value = Json.Get(json, name);
            return value == null ? 0m : decimal.Parse(value, NumberStyles.Float, CultureInfo.InvariantCulture);
        }

        private static string RefValue(XElement reference)
        {
            return reference == null ? null : Json.Get(reference, "Value") ?? Json.Get(reference, "value");
        }

        private XElement Create(RestCall call, string realm, string type, XElement entity)
        {
            if (entity == null)
                Refuse("2020", "Required param missing, need to supply the required value for the API", "The request has no " + type);
            foreach (string computed in new[] { "Id", "SyncToken", "sparse", "Balance", "MetaData" })
                entity.Elements(computed).Remove();
            Check(call, realm, type, entity, null);
            if (type == "Invoice" || type == "CreditMemo" || type == "Payment")
            {
                if (RefValue(entity.Element("CustomerRef")) == null)
                    Refuse("2020", "Required param missing, need to supply the required value for the API", "Required parameter CustomerRef is missing in the request", "CustomerRef");
                if (Json.Get(entity, "TxnDate") == null)
                    Json.Set(entity, Json.Str("TxnDate", DateTime.Today.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)));
                int lineId = 0;
                foreach (XElement line in Json.Items(entity, "Line"))
                    Json.Set(line, Json.Str("Id", (++lineId).ToString(CultureInfo.InvariantCulture)));
            }
            if (type == "Invoice" || type == "CreditMemo")
            {
                decimal total = Json.Items(entity, "Line").Sum(l => (Json.Get(l, "DetailType") == "DiscountLineDetail" ? -1 : 1) * Number(l, "Amount"));
                Json.Set(entity, Json.Num("TotalAmt", total.ToString(CultureInfo.InvariantCulture)));
                Json.Set(entity, Json.Num("Balance", total.ToString(CultureInfo.InvariantCulture)));
                AddToBalance(call, realm, "Customer", RefValue(entity.Element("CustomerRef")), type == "Invoice" ? total : -total);
            }
            if (type == "Payment")
            {
                foreach (XElement line in Json.Items(entity, "Line"))
                    foreach (XElement link in Json.Items(line, "LinkedTxn").Where(l => Json.Get(l, "TxnType") == "Invoice"))
                        AddToBalance(call, realm, "Invoice", Json.Get(link, "TxnId"), -Number(line, "Amount"));
                AddToBalance(call, realm, "Customer", RefValue(entity.Element("CustomerRef")), -Number(entity, "TotalAmt"));
            }
            if (type == "Customer")
                Json.Set(entity, Json.Num("Balance", "0"));
            Store(call, realm, type, entity, true);
            return entity;
        }

        private XElement Update(RestCall call, string realm, string type, XElement change)
        {
            string id = Json.Get(change, "Id");
            XElement stored = id == null ? null : Find(call, realm, type, id);
            if (stored == null)
                Refuse("610", "Object Not Found", "Another user has deleted this transaction or the " + type + " " + id + " does not exist.");
            if (Json.Get(change, "SyncToken") != Json.Get(stored, "SyncToken"))
                Refuse("5010", "Stale Object Error", "Stale Object Error : You and another user were working on the same thing. Please try again.", "SyncToken");
            foreach (string computed in new[] { "Id", "SyncToken", "Balance", "TotalAmt", "MetaData" })
                change.Elements(computed).Remove();
            bool sparse = Json.Get(change, "sparse") == "true";
            change.Elements("sparse").Remove();
            XElement updated = sparse ? new XElement(stored) : Json.Object(stored.Elements().Where(e => new[] { "Id", "SyncToken", "Balance", "TotalAmt" }.Contains(e.Name.LocalName)));
            foreach (XElement member in change.Elements().ToList())
                Json.Set(updated, member);
            Check(call, realm, type, updated, id);
            Json.Set(updated, Json.Str("SyncToken", (int.Parse(Json.Get(stored, "SyncToken"), CultureInfo.InvariantCulture) + 1).ToString(CultureInfo.InvariantCulture)));
            Store(call, realm, type, updated, false);
            return updated;
        }

        private static void AddToBalance(RestCall call, string realm, string type, string id, decimal amount)
        {
            XElement entity = id == null ? null : Find(call, realm, type, id);
            if (entity == null)
                return;
            Json.Set(entity, Json.Num("Balance", (Number(entity, "Balance") + amount).ToString(CultureInfo.InvariantCulture)));
            Store(call, realm, type, entity, false);
        }

        /// <summary>
        /// Refuses bad characters in names, a name that another customer or employee has, and references to nothing or to
        /// inactive entities; names the references that come without a name.
        /// </summary>
        private void Check(RestCall call, string realm, string type, XElement entity, string id)
        {
            foreach (string field in NameFields)
            {
                string name = Json.Get(entity, field);
                if (name != null && name.IndexOfAny(new[] { ':', '\t', '\n' }) >= 0)
                    Refuse("2040", "Invalid Character", "Invalid character in " + field + ": " + name, field);
            }
            string displayName = Json.Get(entity, type == "Item" ? "Name" : "DisplayName");
            string[] sameNames = type == "Customer" || type == "Employee" ? new[] { "Customer", "Employee" } : type == "Item" ? new[] { "Item" } : new string[0];
            if (displayName != null && sameNames.SelectMany(t => All(call, realm, t).Where(e => t != type || Json.Get(e, "Id") != id))
                    .Any(e => string.Equals(Json.Get(e, type == "Item" ? "Name" : "DisplayName"), displayName, StringComparison.OrdinalIgnoreCase)))
                Refuse("6240", "Duplicate Name Exists Error", "The name supplied already exists. : " + displayName, "Name");
            foreach (XElement reference in entity.Descendants().Where(e => RefTargets.ContainsKey(e.Name.LocalName)).ToList())
            {
                XElement target = CheckTarget(call, realm, RefTargets[reference.Name.LocalName], RefValue(reference), reference.Name.LocalName);
                if (target != null && Json.Get(reference, "name") == null)
                    Json.Set(reference, Json.Str("name", Json.Get(target, "DisplayName") ?? Json.Get(target, "Name")));
            }
            foreach (XElement link in entity.Descendants("LinkedTxn").SelectMany(l => l.Elements("item")))
                CheckTarget(call, realm, Json.Get(link, "TxnType") ?? "Invoice", Json.Get(link, "TxnId"), "LinkedTxn");
        }

        private static XElement CheckTarget(RestCall call, string realm, string type, string id, string element)
        {
            if (id == null)
                return null;
            XElement target = Entities.Contains(type) ? Find(call, realm, type, id) : null;
            if (target == null)
                Refuse("2500", "Invalid Reference Id", "Invalid Reference Id : " + type + " " + id + " does not exist", element);
            if (Json.Get(target, "Active") == "false")
                Refuse("6000", "A business validation error has occurred while processing your request", "Business Validation Error: The " + type + " " + id + " has been deleted (made inactive).", element);
            return target;
        }

        private static readonly Regex QueryPattern = new Regex(@"^\s*select\s+\*\s+from\s+(\w+)(?:\s+where\s+(.+?))?(?:\s+startposition\s+(\d+))?(?:\s+maxresults\s+(\d+))?\s*$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        private static readonly Regex ConditionPattern = new Regex(@"^\s*(\w+)\s*(=|<=|>=|<|>|like)\s*(?:'((?:\\'|[^'])*)'|(\w+))\s*$", RegexOptions.IgnoreCase);

        private void Query(RestCall call, string realm, string query)
        {
            Match match = QueryPattern.Match(query ?? "");
            string type = match.Success ? Entities.FirstOrDefault(e => e.Equals(match.Groups[1].Value, StringComparison.OrdinalIgnoreCase)) : null;
            if (type == null)
                Refuse("4000", "Error parsing query", "QueryParserError: " + query);
            var conditions = new List<Func<XElement, bool>>();
            if (match.Groups[2].Success)
                foreach (string condition in Regex.Split(match.Groups[2].Value, @"\s+and\s+(?=(?:[^']*'[^']*')*[^']*$)", RegexOptions.IgnoreCase))
                    conditions.Add(Condition(condition, query));
            int start = match.Groups[3].Success ? int.Parse(match.Groups[3].Value, CultureInfo.InvariantCulture) : 1;
            int max = match.Groups[4].Success ? int.Parse(match.Groups[4].Value, CultureInfo.InvariantCulture) : 100;
            var found = All(call, realm, type).Where(e => conditions.All(c => c(e))).Skip(Math.Max(start, 1) - 1).Take(Math.Min(max, 1000)).ToList();
            var response = found.Count == 0 ? Json.Object() : Json.Object(Json.Array(type, found), Json.Num("startPosition", start), Json.Num("maxResults", found.Count));
            call.Reply(200, Json.Object(Json.As("QueryResponse", response), Json.Str("time", DateTime.Now.ToString("o"))));
        }

        private static Func<XElement, bool> Condition(string condition, string query)
        {
            Match match = ConditionPattern.Match(condition);
            if (!match.Success)
                Refuse("4000", "Error parsing query", "QueryParserError: Encountered \"" + condition + "\" in " + query);
            string field = match.Groups[1].Value, op = match.Groups[2].Value.ToLowerInvariant();
            string value = match.Groups[3].Success ? match.Groups[3].Value.Replace("\\'", "'") : match.Groups[4].Value;
            var like = new Regex("^" + Regex.Escape(value).Replace("%", ".*") + "$", RegexOptions.IgnoreCase);
            return entity =>
            {
                XElement member = entity.Elements().FirstOrDefault(e => e.Name.LocalName.Equals(field, StringComparison.OrdinalIgnoreCase));
                string actual = member == null ? (field.Equals("Active", StringComparison.OrdinalIgnoreCase) ? "true" : null)
                    : member.Attribute("type")?.Value == "object" ? RefValue(member) : member.Value;
                if (actual == null)
                    return false;
                int order = string.Compare(actual, value, StringComparison.OrdinalIgnoreCase);
                switch (op)
                {
                    case "=": return order == 0;
                    case "<": return order < 0;
                    case ">": return order > 0;
                    case "<=": return order <= 0;
                    case ">=": return order >= 0;
                    default: return like.IsMatch(actual);
                }
            };
        }
    }
}
