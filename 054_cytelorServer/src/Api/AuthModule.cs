/*
 * Issues short-lived security tokens to clients who prove they know a contact's identifying
 * details. POST /auth/token reads a JSON body holding contact_id and secret and runs
 * ValidateClient on it, returning any error status unchanged. On success it creates a token
 * carrying contact_id that lasts 30 minutes. ValidateClient requires an employee on the request's
 * unit of work. It accepts the secret if its digits match the contact's FEIN or SSN digits, or if
 * it equals, ignoring case, one of the contact's stored email addresses.
 */
using Common.Logging;
using Nancy;
using Nancy.ModelBinding;
using NodaTime;
using cytelor.Data;
using cytelor.Server.Infrastructure;
using cytelor.Server.Security;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;

namespace cytelor.Server.Api
{
    public class AuthModule : NancyModule
    {
        private readonly INancyUtility util;
        private readonly IDbService db;
        private readonly ISecurityTokenHandler security;

        public AuthModule(INancyUtility util, IDbService db, ISecurityTokenHandler security) {
            this.util = util;
            this.db = db;
            this.security = security;
            
            Post["/auth/token"] = _ => GetToken();
        }

        public dynamic GetToken() {
            var bodyObject = this.Request.Body.ReadAsJson<Dictionary<string, object>>();
            var result = ValidateClient(bodyObject);
            // ValidateClient reports success as 204 NoContent, which is below 300, so only 400,
            // 401 and 403 are returned here as the response.
            if ((int)result >= 300) {
                return result;
            } else {
                var parameters = new Dictionary<string, object>();
                // contact_id is copied from the body as sent, not as the parsed int;
                // ValidateClient has already shown that Convert.ToInt32 accepts it.
                parameters.Add("contact_id", bodyObject["contact_id"]);
                var token = security.CreateToken(parameters, Duration.FromMinutes(30));
				return this.Negotiate.WithModel(token);
			}
        }

        public HttpStatusCode ValidateClient(IDictionary<string, object> post) {
            using (var bus = util.BeginWork(Context)) {
                // Without an employee on the unit of work the request gets 403 before the body is
                // read.
                if (bus.Employee == null) return HttpStatusCode.Forbidden;

                string secret;
                int contact_id;

                // A missing key, a non-string secret or a contact_id that cannot be converted all
                // throw here and become 400.
                try {
                    secret = (string)post["secret"];
                    contact_id = Convert.ToInt32(post["contact_id"]);
                }
                catch (Exception) {
                    return HttpStatusCode.BadRequest;
                }

                var contact = bus.Db.GetContact(contact_id);

                if (contact == null) return HttpStatusCode.BadRequest;

                var strRegex = new Regex("[^0-9]");

                // Deferred, so the three-table email query runs only when the digit comparison
                // fails, because || short-circuits.
                Func<IEnumerable<string>> allContactEmails = () => {
                    var emails = db
                        .List<string>("fldEmailAddress", $@"
                    (
                        select
                            fldEmailAddress
                        from tblContacts
                        where fldContactID = {contact.ContactID}
                        union all
                        select
                            fldEmailAddress
                        from tblAltContacts
                        where fldContactID = {contact.ContactID}
                        union all
                        select
	                        fldEmail
                        from tblFamilyInfo
                        where fldContactID = {contact.ContactID}
                    ) x
                    ")
                    .Where(x => !String.IsNullOrEmpty(x))
                    .Select(x => {
                        int ix = x.IndexOf('#');
                        if (ix > -1) return x.Substring(0,ix);
                        return x;
                    })
                    .Select(x => x.ToLower());


                    return emails;
                };

                // Secret, FEIN and SSN are compared as digits only, with IfNull(String.Empty)
                // standing in for a missing FEIN or SSN. For example, "12-345 6789" and a stored
                // "12-3456789" both become "123456789" and match. A secret with no digits skips
                // this branch, so it cannot match a contact whose FEIN and SSN are empty.
                if ((!String.IsNullOrEmpty(secret.Replace(strRegex, String.Empty)) && (secret.Replace(strRegex, String.Empty) == contact.FEIN.IfNull(String.Empty).Replace(strRegex, String.Empty)
                         || secret.Replace(strRegex, String.Empty) == contact.SocialSecurityNum.IfNull(String.Empty).Replace(strRegex, String.Empty)))
                         || allContactEmails().Contains(secret.ToLower())) {
                    return HttpStatusCode.NoContent;
                } else {
                    return HttpStatusCode.Unauthorized;
                }                
            }
        }
    }
}
