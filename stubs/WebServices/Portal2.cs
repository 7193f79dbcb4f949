// Stand-in for the Portal 2 web API (the firms' client portal) that 037 Portal2 calls, at
// <host>/portal2/api/ (registry value Portal2Endpoint = http://127.0.0.1:PORT/portal2). It keeps firms, tax
// entities, users and their links, document categories, documents, invoices, payment applications, card payment
// methods and questionnaires as JSON files (documents and invoice PDFs as files) under <data folder>/portal2/.
// Logins: POST auth/apitoken {AccountNumber, APIKey} (the key given by admin/createnewfirm) and POST
// auth/admintoken {Email, Password} (any non-empty account) answer a bearer token; the other routes need one, and
// work on the caller's firm:
//   admin/validatesubdomain, admin/createnewfirm, admin/deletefirm                      (admin token)
//   firms/get, firms/settingsurl, firms/put, firms/uploadapxinfo|deleteapxinfo|updateapxinfo
//   apxpaymentmethod/createapxpaymentmethod|deleteapxpaymentmethod|GetAllAPXPaymentMethods
//   taxentity/create|put|delete, taxentityuser/getall?email=|create|delete, user/getall?taxEntityID=|getallbyfirm|create
//   documentcategory/create|put|delete
//   document/createdocument|updatedocument (multipart: "data" JSON, "file"), document/getalldocuments|getnewdocuments|
//   getall?taxEntityID=|deletedocument|updatedocumentdetails, download/{id} (a document is new until downloaded)
//   billing/createinvoice|updateinvoiceandpdf (multipart), billing/updateinvoice|deleteinvoice,
//   billing/getallpaymentapplications|getpaymentapplicationsbyinvoice|createpaymentapplication|
//   updatepaymentapplication|deletepaymentapplication
//   questionnaire/createquestionnairepreview|createremotequestionnaireandrequests
// A payment stand-in answers unpaid: invoices stay unpaid whatever the caller sends. Only "POST pay {InvoiceID,
// Amount}" (a client paying on the portal; 037 never calls it, a test does) records a payment application.
// Errors answer {"ClassName":"BaseException","Title":message}, the portal's error shape.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml.Linq;

namespace WebServices
{
    public class Portal2StandIn : RestStandIn
    {
        public override string Prefix { get { return "/portal2/api/"; } }

        protected override string Name { get { return "portal2"; } }

        protected override void Error(RestCall call, int status, string code, string message)
        {
            call.Reply(status, Json.Object(Json.Str("ClassName", "BaseException"), Json.Str("Title", message)));
        }

        protected override void Serve(RestCall call)
        {
            string route = call.Method + " " + string.Join("/", call.Segments.Take(2));
            if (route == "POST auth/apitoken") ApiLogin(call);
            else if (route == "POST auth/admintoken") AdminLogin(call);
            else if (route == "POST pay") Pay(call);
            else
            {
                XElement token = call.Caller == null ? null : call.Load("tokens", call.Caller);
                string role = Json.Get(token, "Role");
                XElement firm = role == "API" ? call.Load("firms", Json.Get(token, "Firm")) : null;
                if (call.Segments.FirstOrDefault() == "admin" ? role != "Admin" : firm == null)
                    Error(call, 401, "UNAUTHORIZED", "A valid bearer token is required");
                else if (call.Segments.FirstOrDefault() == "admin")
                    Admin(call, route);
                else
                    Firm(call, route, firm, Json.Get(firm, "AccountNumber"));
            }
        }

        private void ApiLogin(RestCall call)
        {
            XElement firm = call.Load("firms", Json.Get(call.Json, "AccountNumber") ?? "");
            if (firm == null || Json.Get(firm, "APIKey") != Json.Get(call.Json, "APIKey"))
                Error(call, 401, "UNAUTHORIZED", "Unknown account number or API key");
            else
                Token(call, "API", Json.Get(firm, "AccountNumber"));
        }

        private void AdminLogin(RestCall call)
        {
            if (string.IsNullOrEmpty(Json.Get(call.Json, "Email")) || string.IsNullOrEmpty(Json.Get(call.Json, "Password")))
                Error(call, 401, "UNAUTHORIZED", "E-mail and password are required");
            else
                Token(call, "Admin", null);
        }

        private static void Token(RestCall call, string role, string firm)
        {
            string token = Guid.NewGuid().ToString("N");
            call.Save("tokens", token, Json.Object(Json.Str("Role", role), Json.Str("Firm", firm)));
            call.Reply(200, Json.Object(Json.Str("RoleType", role), Json.Str("Token", token),
                Json.Str("Expiration", DateTime.UtcNow.AddHours(1).ToString("o"))));
        }

        private void Admin(RestCall call, string route)
        {
            XElement body = call.Json;
            string account = Json.Get(body, "AccountNumber") ?? "";
            XElement firm = call.Load("firms", account);
            string problem;
            if (route == "POST admin/validatesubdomain")
            {
                if ((problem = SubDomainProblem(call, Json.Get(body, "SubDomain"), account)) != null) Error(call, 400, "INVALID", problem);
                else call.Reply(204);
            }
            else if (route == "POST admin/createnewfirm")
            {
                if (firm != null) Error(call, 409, "CONFLICT", "A firm with this account number already exists.");
                else if (account == "0" || account == "") Error(call, 400, "INVALID", "'Account Number' must not be empty.");
                else if ((problem = SubDomainProblem(call, Json.Get(body, "SubDomain"), account)) != null) Error(call, 400, "INVALID", problem);
                else
                {
                    string key = Guid.NewGuid().ToString("N");
                    Json.Set(body, Json.Str("APIKey", key));
                    call.Save("firms", account, body);
                    call.Reply(200, Json.Object(Json.Str("APIKey", key), Json.Num("AccountNumber", account)));
                }
            }
            else if (route == "DELETE admin/deletefirm" && firm != null && Json.Get(firm, "FirmName") == Json.Get(body, "FirmName"))
            {
                call.Delete("firms", account);
                call.Reply(204);
            }
            else
                NotFound(call);
        }

        private static string SubDomainProblem(RestCall call, string subDomain, string account)
        {
            if (string.IsNullOrWhiteSpace(subDomain))
                return "'Sub Domain' must not be empty.";
            if (!Regex.IsMatch(subDomain, "^[A-Za-z0-9]([A-Za-z0-9-]*[A-Za-z0-9])?$"))
                return "The sub-domain may hold only letters, digits and inner hyphens.";
            if (call.All("firms").Any(f => string.Equals(Json.Get(f, "SubDomain"), subDomain, StringComparison.OrdinalIgnoreCase) && Json.Get(f, "AccountNumber") != account))
                return "The sub-domain is already in use by another firm.";
            return null;
        }

        private void Firm(RestCall call, string route, XElement firm, string account)
        {
            // A multipart body is read by Upload.
            XElement body = (call.Context.Request.ContentType ?? "").StartsWith("multipart/") ? null : call.Json;
            switch (route)
            {
                case "GET firms/get":
                    call.Reply(200, Without(firm, "APIKey"));
                    return;
                case "GET firms/settingsurl":
                    call.Reply(200, Json.Object(Json.Str("Url", call.BaseUrl("/portal2") + "/" + Json.Get(firm, "SubDomain") + "/settings")));
                    return;
                case "PUT firms/put":
                case "POST firms/uploadapxinfo":
                    Merge(firm, body, "AccountNumber", "APIKey");
                    break;
                case "DELETE firms/deleteapxinfo":
                    Merge(firm, Json.Object(Json.Str("APXMerchantProfileID", null), Json.Str("APXMerchantID", null), Json.Bool("IsAPX2Enabled", false)));
                    break;
                case "POST firms/updateapxinfo":
                    Json.Set(firm, Json.Str("APXMerchantID", Json.Get(body, "MerchantID")));
                    break;
                default:
                    Records(call, route, account, body);
                    return;
            }
            call.Save("firms", account, firm);
            call.Reply(204);
        }

        /// <summary>The routes on the firm's records: each record holds its firm's account number in "Firm_AccountNumber".</summary>
        private void Records(RestCall call, string route, string account, XElement body)
        {
            Func<string, string, XElement> own = (collection, id) =>
            {
                XElement record = id == null ? null : call.Load(collection, id);
                return Json.Get(record, "Firm_AccountNumber") == account ? record : null;
            };
            Func<string, IEnumerable<XElement>> all = collection => call.All(collection).Where(x => Json.Get(x, "Firm_AccountNumber") == account);
            string problem;
            XElement found;
            switch (route)
            {
                case "POST apxpaymentmethod/createapxpaymentmethod":
                    Create(call, body, account, "apxmethods", own("taxentities", Json.Get(body, "TaxEntityID")) == null ? "No such tax entity." : null);
                    return;
                case "DELETE apxpaymentmethod/deleteapxpaymentmethod":
                    Remove(call, "apxmethods", own("apxmethods", Json.Get(body, "PaymentMethodID")));
                    return;
                case "GET apxpaymentmethod/GetAllAPXPaymentMethods":
                    call.Reply(200, Json.Array("root", all("apxmethods").ToList()));
                    return;

                case "POST taxentity/create":
                    string fileAs = Json.Get(body, "FileAs");
                    Create(call, body, account, "taxentities", string.IsNullOrEmpty(fileAs) ? "'File As' must not be empty."
                        : fileAs.Length > 255 ? "The length of 'File As' must be 255 characters or fewer." : null);
                    return;
                case "PUT taxentity/put":
                    Update(call, "taxentities", own("taxentities", Json.Get(body, "ID")), body);
                    return;
                case "DELETE taxentity/delete":
                    found = own("taxentities", Json.Get(body, "ID"));
                    foreach (XElement link in found == null ? new XElement[0] : all("taxentityusers").Where(x => Json.Get(x, "TaxEntity_ID") == Json.Get(found, "ID")))
                        call.Delete("taxentityusers", Json.Get(link, "ID"));
                    Remove(call, "taxentities", found);
                    return;

                case "GET user/getallbyfirm":
                    call.Reply(200, Json.Array("root", all("users").ToList()));
                    return;
                case "GET user/getall":
                    var linked = all("taxentityusers").Where(x => Json.Get(x, "TaxEntity_ID") == call.Query["taxEntityID"]).Select(x => Json.Get(x, "User_ID")).ToList();
                    call.Reply(200, Json.Array("root", all("users").Where(x => linked.Contains(Json.Get(x, "ID"))).ToList()));
                    return;
                case "POST user/create":
                    string email = (Json.Get(body, "Email") ?? "").ToLowerInvariant();
                    problem = !IsEmail(email) ? "'Email' is not a valid email address."
                        : string.IsNullOrWhiteSpace(Json.Get(body, "FirstName")) ? "'First Name' must not be empty." : null;
                    if (problem == null && all("users").Any(x => Json.Get(x, "Email") == email))
                    {
                        Error(call, 409, "CONFLICT", "A user with this e-mail address already exists.");
                        return;
                    }
                    Json.Set(body, Json.Str("Email", email));
                    Json.Set(body, Json.Str("ID", Guid.NewGuid().ToString()));
                    Create(call, body, account, "users", problem, Json.Get(body, "ID"));
                    return;

                case "GET taxentityuser/getall":
                    var userIDs = all("users").Where(x => Json.Get(x, "Email") == (call.Query["email"] ?? "").ToLowerInvariant()).Select(x => Json.Get(x, "ID")).ToList();
                    call.Reply(200, Json.Array("root", all("taxentityusers").Where(x => userIDs.Contains(Json.Get(x, "User_ID"))).ToList()));
                    return;
                case "POST taxentityuser/create":
                case "DELETE taxentityuser/delete":
                    string taxEntityID = Json.Get(body, "TaxEntityID");
                    string userEmail = (Json.Get(body, "Email") ?? "").ToLowerInvariant();
                    XElement user = all("users").FirstOrDefault(x => Json.Get(x, "Email") == userEmail);
                    if (!IsEmail(userEmail) || taxEntityID == null || taxEntityID == "0")
                        Error(call, 400, "INVALID", "A valid 'Email' and a 'Tax Entity ID' are required.");
                    else if (own("taxentities", taxEntityID) == null || user == null)
                        Error(call, 404, "NOT_FOUND", user == null ? "No portal user has this e-mail address." : "No such tax entity.");
                    else if (call.Method == "DELETE")
                        Remove(call, "taxentityusers", own("taxentityusers", taxEntityID + "-" + Json.Get(user, "ID")));
                    else
                        Create(call, Json.Object(Json.Str("ID", taxEntityID + "-" + Json.Get(user, "ID")), Json.Num("TaxEntity_ID", taxEntityID), Json.Str("User_ID", Json.Get(user, "ID"))),
                            account, "taxentityusers", null, taxEntityID + "-" + Json.Get(user, "ID"), 204);
                    return;

                case "POST documentcategory/create":
                    Create(call, body, account, "categories", string.IsNullOrWhiteSpace(Json.Get(body, "Description")) ? "'Description' must not be empty." : null);
                    return;
                case "PUT documentcategory/put":
                    Update(call, "categories", own("categories", Json.Get(body, "ID")), body);
                    return;
                case "DELETE documentcategory/delete":
                    Remove(call, "categories", own("categories", Json.Get(body, "ID")));
                    return;

                case "POST document/createdocument":
                case "PUT document/updatedocument":
                case "POST billing/createinvoice":
                case "PUT billing/updateinvoiceandpdf":
                    Upload(call, route, account, own);
                    return;
                case "GET document/getalldocuments":
                case "GET document/getnewdocuments":
                case "GET document/getall":
                    string entity = call.Query["taxEntityID"];
                    call.Reply(200, Json.Array("root", all("documents").Where(x => (route != "GET document/getnewdocuments" || Json.Get(x, "Downloaded") != "true")
                        && (route != "GET document/getall" || Json.Get(x, "TaxEntity_ID") == entity)).ToList()));
                    return;
                case "DELETE document/deletedocument":
                    found = own("documents", Json.Get(body, "Document_ID"));
                    Remove(call, "documents", Json.Get(found, "TaxEntity_ID") == Json.Get(body, "TaxEntity_ID") ? found : null);
                    return;
                case "PUT document/updatedocumentdetails":
                    found = own("documents", Json.Get(body, "Document_ID"));
                    if (found != null) Json.Set(body, Json.Str("FileName", Json.Get(body, "Filename")));
                    Update(call, "documents", Json.Get(found, "TaxEntity_ID") == Json.Get(body, "TaxEntity_ID") ? found : null, Without(body, "Filename", "Document_ID"));
                    return;
                case "PUT billing/updateinvoice":
                    Update(call, "invoices", own("invoices", Json.Get(body, "ID")), Without(body, "PayNowIsPaid"));
                    return;
                case "DELETE billing/deleteinvoice":
                    found = own("invoices", Json.Get(body, "InvoiceID"));
                    Remove(call, "invoices", Json.Get(found, "TaxEntityID") == Json.Get(body, "TaxEntity_ID") ? found : null);
                    return;
                case "GET billing/getallpaymentapplications":
                    call.Reply(200, Json.Array("root", all("applications").ToList()));
                    return;
                case "POST billing/getpaymentapplicationsbyinvoice":
                    var invoiceIDs = body == null ? new List<string>() : body.Elements("item").Select(x => x.Value).ToList();
                    call.Reply(200, Json.Array("root", all("applications").Where(x => invoiceIDs.Contains(Json.Get(x, "InvoiceID"))).ToList()));
                    return;
                case "POST billing/createpaymentapplication":
                    Create(call, body, account, "applications", own("invoices", Json.Get(body, "InvoiceID")) == null ? "No such invoice." : null);
                    return;
                case "PUT billing/updatepaymentapplication":
                    Update(call, "applications", own("applications", Json.Get(body, "ID")), body);
                    return;
                case "DELETE billing/deletepaymentapplication":
                    found = own("applications", Json.Get(body, "PaymentID"));
                    Remove(call, "applications", Json.Get(found, "InvoiceID") == Json.Get(body, "InvoiceID") ? found : null);
                    return;

                case "POST questionnaire/createquestionnairepreview":
                    string data = Json.Get(body, "SerializedData");
                    if (Json.Items(Parse(data), "questionnaires").Any())
                    {
                        string id = NextID(call, "previews");
                        call.Save("previews", id, Json.Object(Json.Str("Firm_AccountNumber", account), Json.Str("SerializedData", data)));
                        call.Reply(200, new XElement("root", new XAttribute("type", "string"), call.BaseUrl("/portal2") + "/questionnaire/preview/" + id));
                    }
                    else
                        Error(call, 400, "INVALID", "The questionnaire data holds no questionnaire.");
                    return;
                case "POST questionnaire/createremotequestionnaireandrequests":
                    if (!Json.Items(Parse(Json.Get(body, "Questionnaire")), "questionnaires").Any())
                    {
                        Error(call, 400, "INVALID", "The questionnaire data holds no questionnaire.");
                        return;
                    }
                    var answers = new List<XElement>();
                    foreach (XElement recipient in Json.Items(body, "Recipients"))
                    {
                        string id = NextID(call, "requests");
                        call.Save("requests", id, Json.Object(Json.Str("Firm_AccountNumber", account), Json.Str("Questionnaire", Json.Get(body, "Questionnaire")), Json.As("Recipient", recipient)));
                        answers.Add(Json.Object(Json.Str("RecipientName", Json.Get(recipient, "RecipientName")), Json.Num("LocalContactID", Json.Get(recipient, "LocalContactID")),
                            Json.Str("RecipientUrl", call.BaseUrl("/portal2") + "/questionnaire/remote/" + id)));
                    }
                    call.Reply(200, Json.Array("root", answers));
                    return;
            }
            // GET download/{id} (a document) or download/invoice-{id} (an invoice's PDF)
            bool isDocument = call.Segments.Length == 2 && !call.Segments[1].StartsWith("invoice-");
            found = call.Method == "GET" && call.Segments.Length == 2 && call.Segments[0] == "download"
                ? own(isDocument ? "documents" : "invoices", isDocument ? call.Segments[1] : call.Segments[1].Substring(8)) : null;
            if (found == null)
            {
                NotFound(call);
                return;
            }
            if (isDocument)
            {
                Json.Set(found, Json.Str("Downloaded", "true"));
                call.Save("documents", Json.Get(found, "ID"), found);
            }
            Host.Reply(call.Context, 200, isDocument ? Json.Get(found, "MediaType") ?? "application/octet-stream" : "application/pdf",
                File.ReadAllBytes(call.FileIn("files", (isDocument ? "document-" : "invoice-") + Json.Get(found, "ID"))));
        }

        /// <summary>Documents and invoices with their file: "data" is the record's JSON, "file" the file.</summary>
        private void Upload(RestCall call, string route, string account, Func<string, string, XElement> own)
        {
            Dictionary<string, byte[]> form = Form(call);
            XElement body = form.ContainsKey("data") ? Parse(Encoding.UTF8.GetString(form["data"])) : null;
            bool document = route.Contains("document");
            string collection = document ? "documents" : "invoices";
            if (body == null || !form.ContainsKey("file"))
            {
                Error(call, 400, "INVALID", "Expected the record's JSON in \"data\" and its file in \"file\"");
                return;
            }
            string taxEntity = Json.Get(body, document ? "TaxEntity_ID" : (route.Contains("create") ? "TaxEntity_ID" : "TaxEntityID"));
            XElement record = route.Contains("create") ? null : own(collection, Json.Get(body, "ID"));
            if (own("taxentities", taxEntity) == null || (!route.Contains("create") && record == null))
            {
                Error(call, 404, "NOT_FOUND", "No such tax entity or " + (document ? "document" : "invoice") + ".");
                return;
            }
            string id = record == null ? NextID(call, collection) : Json.Get(record, "ID");
            record = record ?? Json.Object(Json.Num("ID", id), Json.Str("Firm_AccountNumber", account), Json.Bool("PayNowIsPaid", false));
            Merge(record, Without(body, "ID", "TaxEntity_ID", "TaxEntityID", "PayNowIsPaid"));
            Json.Set(record, Json.Num(document ? "TaxEntity_ID" : "TaxEntityID", taxEntity));
            Json.Set(record, Json.Str("DownloadURL", call.BaseUrl(Prefix) + "/download/" + (document ? "" : "invoice-") + id));
            if (document)
            {
                Json.Set(record, Json.Num("FileSize", form["file"].Length));
                Json.Set(record, Json.Bool("IsUploading", false));
                Json.Set(record, Json.Str("Downloaded", "false"));
                Json.Set(record, Json.Str("UploadedBy", "Firm"));
                Json.Set(record, Json.Str("UploadedDate", DateTime.Now.ToString("s")));
            }
            File.WriteAllBytes(call.FileIn("files", (document ? "document-" : "invoice-") + id), form["file"]);
            call.Save(collection, id, record);
            if (route.Contains("create")) call.Reply(200, record);
            else call.Reply(204);
        }

        /// <summary>A client pays an invoice on the portal: a payment application, and the invoice paid when its balance is met.</summary>
        private void Pay(RestCall call)
        {
            XElement invoice = call.Load("invoices", Json.Get(call.Json, "InvoiceID") ?? "");
            decimal amount;
            if (invoice == null || !decimal.TryParse(Json.Get(call.Json, "Amount"), out amount) || amount <= 0)
            {
                Error(call, 404, "NOT_FOUND", "No such invoice, or no amount.");
                return;
            }
            string id = NextID(call, "applications");
            var application = Json.Object(Json.Num("ID", id), Json.Str("Firm_AccountNumber", Json.Get(invoice, "Firm_AccountNumber")), Json.Num("InvoiceID", Json.Get(invoice, "ID")),
                Json.Num("PaymentAmount", amount), Json.Str("AppliedDate", DateTime.Now.ToString("s")),
                Json.Str("APXPaymentInfo", "{\"transaction_history_id\":\"" + id + "\",\"amount\":\"" + amount + "\"}"));
            call.Save("applications", id, application);
            decimal balance = decimal.Parse(Json.Get(invoice, "Balance") ?? "0") - amount;
            Json.Set(invoice, Json.Num("Balance", balance));
            Json.Set(invoice, Json.Bool("PayNowIsPaid", balance <= 0));
            call.Save("invoices", Json.Get(invoice, "ID"), invoice);
            call.Reply(200, application);
        }

        private void Create(RestCall call, XElement body, string account, string collection, string problem, string id = null, int status = 200)
        {
            if (body == null || problem != null)
            {
                Error(call, 400, "INVALID", problem ?? "A JSON body is required.");
                return;
            }
            id = id ?? NextID(call, collection);
            if (!body.Elements("ID").Any() || Json.Get(body, "ID") == "0") Json.Set(body, Json.Num("ID", id));
            Json.Set(body, Json.Str("Firm_AccountNumber", account));
            call.Save(collection, id, body);
            if (status == 204) call.Reply(204);
            else call.Reply(status, body);
        }

        private void Update(RestCall call, string collection, XElement record, XElement body)
        {
            if (record == null)
            {
                NotFound(call);
                return;
            }
            Merge(record, body, "ID", "Firm_AccountNumber");
            call.Save(collection, Json.Get(record, "ID"), record);
            call.Reply(204);
        }

        private void Remove(RestCall call, string collection, XElement record)
        {
            if (record == null)
                NotFound(call);
            else
            {
                call.Delete(collection, Json.Get(record, "ID"));
                call.Reply(204);
            }
        }

        private static string NextID(RestCall call, string collection)
        {
            XElement counter = call.Load("ids", collection) ?? Json.Object(Json.Num("Next", 1));
            string id = Json.Get(counter, "Next");
            call.Save("ids", collection, Json.Object(Json.Num("Next", int.Parse(id) + 1)));
            return id;
        }

        private static void Merge(XElement target, XElement source, params string[] except)
        {
            foreach (XElement member in source == null ? new XElement[0] : source.Elements().Where(e => !except.Contains(e.Name.LocalName)).ToArray())
                Json.Set(target, new XElement(member));
        }

        private static XElement Without(XElement json, params string[] names)
        {
            var copy = new XElement(json);
            copy.Elements().Where(e => names.Contains(e.Name.LocalName)).Remove();
            return copy;
        }

        private static XElement Parse(string json)
        {
            try { return json == null ? null : Json.Parse(json); }
            catch (Exception) { return null; }
        }

        private static bool IsEmail(string email)
        {
            return email != null && Regex.IsMatch(email, @"^[^@\s]+@[^@\s]+\.[^@\s]+$");
        }

        /// <summary>The fields of a multipart/form-data body by name.</summary>
        private static Dictionary<string, byte[]> Form(RestCall call)
        {
            var fields = new Dictionary<string, byte[]>();
            Match boundary = Regex.Match(call.Context.Request.ContentType ?? "", "boundary=\"?([^\";]+)\"?");
            if (!boundary.Success)
                return fields;
            var buffer = new MemoryStream();
            call.Context.Request.InputStream.CopyTo(buffer);
            byte[] body = buffer.ToArray();
            // Latin-1 keeps one character a byte, so offsets in the text are offsets in the body.
            string text = Encoding.GetEncoding("ISO-8859-1").GetString(body);
            string[] parts = text.Split(new[] { "--" + boundary.Groups[1].Value }, StringSplitOptions.None);
            int offset = 0;
            foreach (string part in parts)
            {
                int blank = part.IndexOf("\r\n\r\n", StringComparison.Ordinal);
                Match name = Regex.Match(part.Substring(0, Math.Max(blank, 0)), ";\\s*name=\"?([^\";\r\n]+)\"?");
                if (blank >= 0 && name.Success)
                {
                    var content = new byte[part.Length - blank - 6];
                    Buffer.BlockCopy(body, offset + blank + 4, content, 0, content.Length);
                    fields[name.Groups[1].Value] = content;
                }
                offset += part.Length + boundary.Groups[1].Value.Length + 2;
            }
            return fields;
        }
    }
}
