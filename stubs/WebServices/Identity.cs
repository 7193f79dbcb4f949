// Stand-in for the identity service (OII REST API) that 016's gateway calls, with a small user
// store. Sign-in services are not rebuilt: users are kept as sent (the password only as a hash),
// "me" is the user whose OAuth token signed the request (see OAuthService), and the forgotten
// user name goes to an outbox of mails kept beside the users. Realms, tickets, join requests and
// hydration URLs are kept beside them too. Errors are {responseCode, responseMessage}.
//   POST users                                  create a user
//   GET  users/me?username=U  |  GET users/me   a user by name | the signed-in user
//   PUT  users/me                               {user:{fullName}}: rename the signed-in user (204)
//   PUT  users/me/forgot_password               new password after a right challenge answer (204)
//   PUT  users/me/forgot_username               {email}: mails the user name (204)
//   PUT  users/me/challenges?operation=verify   checks a challenge answer (204)
//   POST users/me/realms                        a realm of the signed-in user, who holds it as "admin"
//                                               (realmType QBNCompany unless sent)
//   GET  users/U/realms?business_role=&realm_type=&product_field_filter=
//                                               the realms user U (or me) holds, filtered by role, type, product id
//   POST iamtickets                             {username, password, namespaceId}: signs in, a ticket
//   PUT  iamtickets/T?operation=set_realm       {userId, realmId}: binds the ticket to a realm its user holds
//   GET  iamtickets/T?user_id=U|me              the ticket, until it is signed out
//   DELETE iamtickets/T?user_id=U|me            signs the ticket out (204)
//   POST invitations                            {invitation:[{realmId, role, type}], ...}: records a join request
//   GET  hydration/current/hydrationurl?target_url=X   a one-time URL of this service that leads to X
//   GET  hydration/H                            that URL: redirects to X once
using System;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Xml.Linq;

namespace WebServices
{
    public class IdentityService : RestStandIn
    {
        public override string Prefix { get { return "/oii/v1/"; } }

        protected override string Name { get { return "oii"; } }

        public static XElement FindUser(RestCall call, string userName)
        {
            return string.IsNullOrEmpty(userName) ? null : call.WithDataOf("oii").Load("users", userName.ToLowerInvariant());
        }

        public static string Hash(string password)
        {
            using (var sha = SHA256.Create())
                return Convert.ToBase64String(sha.ComputeHash(Encoding.UTF8.GetBytes(password ?? "")));
        }

        protected override void Error(RestCall call, int status, string code, string message)
        {
            call.Reply(status, Json.Object(Json.Str("responseCode", code), Json.Str("responseMessage", message)));
        }

        protected override void Serve(RestCall call)
        {
            string route = call.Method + " " + call.Path;
            string[] id;
            if (route == "POST users")
                CreateUser(call);
            else if (route == "GET users/me")
                GetUser(call);
            else if (route == "PUT users/me")
                UpdateName(call);
            else if (route == "PUT users/me/forgot_password")
                ForgotPassword(call);
            else if (route == "PUT users/me/forgot_username")
                ForgotUserName(call);
            else if (route == "PUT users/me/challenges" && call.Query["operation"] == "verify")
                VerifyChallenge(call);
            else if (route == "POST users/me/realms")
                CreateRealm(call);
            else if ((id = Match(call, "GET", "users/*/realms")) != null)
                ListRealms(call, id[0]);
            else if (route == "POST iamtickets")
                SignIn(call);
            else if ((id = Match(call, "PUT", "iamtickets/*")) != null && call.Query["operation"] == "set_realm")
                BindTicket(call, id[0]);
            else if ((id = Match(call, "GET", "iamtickets/*")) != null)
                VerifyTicket(call, id[0]);
            else if ((id = Match(call, "DELETE", "iamtickets/*")) != null)
                SignOut(call, id[0]);
            else if (route == "POST invitations")
                RequestToJoin(call);
            else if (route == "GET hydration/current/hydrationurl")
                HydrationUrl(call);
            else if ((id = Match(call, "GET", "hydration/*")) != null)
                Hydrate(call, id[0]);
            else
                NotFound(call);
        }

        private void CreateUser(RestCall call)
        {
            XElement user = call.Json;
            string userName = Json.Get(user, "username");
            if (string.IsNullOrEmpty(userName) || string.IsNullOrEmpty(Json.Get(user, "password")))
            {
                Error(call, 400, "INVALID_INPUT", "username and password are required");
                return;
            }
            if (FindUser(call, userName) != null)
            {
                Error(call, 409, "USERNAME_TAKEN", "The user name " + userName + " is taken");
                return;
            }
            Json.Set(user, Json.Str("userId", Guid.NewGuid().ToString("N").Substring(0, 12)));
            Json.Set(user, Json.Str("passwordHash", Hash(Json.Get(user, "password"))));
            user.Element("password").Remove();
            Save(call, user);
            call.Reply(201, Shown(user));
        }

        private void GetUser(RestCall call)
        {
            XElement user = call.Query["username"] != null ? FindUser(call, call.Query["username"]) : SignedIn(call);
            if (user == null)
            {
                if (call.Query["username"] != null)
                    Error(call, 404, "USER_NOT_FOUND", "No user " + call.Query["username"]);
                return;
            }
            call.Reply(200, Shown(user));
        }

        private void UpdateName(RestCall call)
        {
            XElement user = SignedIn(call);
            XElement fullName = call.Json == null || call.Json.Element("user") == null ? null : call.Json.Element("user").Element("fullName");
            if (user == null)
                return;
            if (fullName == null)
            {
                Error(call, 400, "INVALID_INPUT", "user.fullName is required");
                return;
            }
            Json.Set(user, fullName);
            Save(call, user);
            call.Reply(204);
        }

        private void ForgotPassword(RestCall call)
        {
            XElement request = call.Json;
            XElement user = ChallengedUser(call, request);
            if (user == null)
                return;
            if (string.IsNullOrEmpty(Json.Get(request, "password")))
            {
                Error(call, 400, "INVALID_INPUT", "password is required");
                return;
            }
            Json.Set(user, Json.Str("passwordHash", Hash(Json.Get(request, "password"))));
            Save(call, user);
            call.Reply(204);
        }

        private void ForgotUserName(RestCall call)
        {
            string email = Json.Get(call.Json, "email");
            XElement user = call.All("users").FirstOrDefault(u => email != null
                && string.Equals(Json.Get(u.Element("email"), "address"), email, StringComparison.OrdinalIgnoreCase));
            if (user == null)
            {
                Error(call, 404, "EMAIL_NOT_FOUND", "No user has the email address " + email);
                return;
            }
            call.Save("mails", DateTime.UtcNow.Ticks + "-" + Guid.NewGuid().ToString("N"), Json.Object(Json.Str("to", email),
                Json.Str("subject", "Your user name"), Json.Str("body", "Your user name is " + Json.Get(user, "username"))));
            call.Reply(204);
        }

        private void VerifyChallenge(RestCall call)
        {
            if (ChallengedUser(call, call.Json) != null)
                call.Reply(204);
        }

        private void CreateRealm(RestCall call)
        {
            XElement user = SignedIn(call);
            XElement realm = call.Json;
            if (user == null)
                return;
            if (!Json.Items(realm, "displayName").Any())
            {
                Error(call, 400, "INVALID_INPUT", "displayName is required");
                return;
            }
            Json.Set(realm, Json.Str("realmId", Guid.NewGuid().ToString("N").Substring(0, 12)));
            Json.Set(realm, Json.Str("realmType", Json.Get(realm, "realmType") ?? "QBNCompany"));
            Json.Set(realm, Json.Array("member", new[] { Json.Object(Json.Str("userId", Json.Get(user, "userId")), Json.Str("role", "admin")) }));
            call.Save("realms", Json.Get(realm, "realmId"), realm);
            call.Reply(201, realm);
        }

        private void ListRealms(RestCall call, string userId)
        {
            XElement user = SignedIn(call);
            if (user == null)
                return;
            if (userId == "me")
                userId = Json.Get(user, "userId");
            var realms = call.All("realms").Where(r => Json.Items(r, "member").Any(m => Json.Get(m, "userId") == userId
                    && Fits(call, "business_role", Json.Get(m, "role")))
                && Fits(call, "realm_type", Json.Get(r, "realmType"))
                && Fits(call, "product_field_filter", Json.Items(r, "product").Select(p => Json.Get(p, "productId")).ToArray()));
            call.Reply(200, Json.Object(Json.Array("realm", realms)));
        }

        private void SignIn(RestCall call)
        {
            XElement login = call.Json;
            XElement user = FindUser(call, Json.Get(login, "username"));
            if (user == null || Json.Get(user, "passwordHash") != Hash(Json.Get(login, "password")))
            {
                Error(call, 401, "INVALID_CREDENTIALS", "Wrong user name or password");
                return;
            }
            XElement ticket = Json.Object(Json.Str("ticket", Guid.NewGuid().ToString("N")), Json.Str("userId", Json.Get(user, "userId")),
                Json.Str("agentId", Json.Get(user, "userId")), Json.Str("namespaceId", Json.Get(login, "namespaceId")));
            call.Save("tickets", Json.Get(ticket, "ticket"), ticket);
            call.Reply(201, ticket);
        }

        private void BindTicket(RestCall call, string ticketId)
        {
            XElement ticket = Ticket(call, ticketId, Json.Get(call.Json, "userId"));
            string realmId = Json.Get(call.Json, "realmId") ?? "";
            XElement realm = call.Load("realms", realmId);
            if (ticket == null)
                return;
            XElement member = Json.Items(realm, "member").FirstOrDefault(m => Json.Get(m, "userId") == Json.Get(ticket, "userId"));
            if (member == null)
            {
                Error(call, 404, "REALM_NOT_FOUND", "The ticket's user holds no realm " + realmId);
                return;
            }
            Json.Set(ticket, Json.Str("realmId", realmId));
            Json.Set(ticket, Json.Array("role", new[] { Json.Object(Json.Str("name", Json.Get(member, "role")), Json.Str("roleType", "business")) }));
            call.Save("tickets", ticketId, ticket);
            call.Reply(200, ticket);
        }

        private void VerifyTicket(RestCall call, string ticketId)
        {
            XElement ticket = Ticket(call, ticketId, call.Query["user_id"]);
            if (ticket != null)
                call.Reply(200, ticket);
        }

        private void SignOut(RestCall call, string ticketId)
        {
            if (Ticket(call, ticketId, call.Query["user_id"]) == null)
                return;
            call.Delete("tickets", ticketId);
            call.Reply(204);
        }

        private void RequestToJoin(RestCall call)
        {
            XElement user = SignedIn(call);
            XElement request = call.Json;
            if (user == null)
                return;
            var realmIds = Json.Items(request, "invitation").Select(i => Json.Get(i, "realmId") ?? "").ToList();
            string unknown = realmIds.FirstOrDefault(r => call.Load("realms", r) == null);
            if (realmIds.Count == 0 || unknown != null)
            {
                Error(call, 404, "REALM_NOT_FOUND", "No realm " + unknown);
                return;
            }
            Json.Set(request, Json.Str("invitationId", Guid.NewGuid().ToString("N")));
            Json.Set(request, Json.Str("userId", Json.Get(user, "userId")));
            call.Save("invitations", Json.Get(request, "invitationId"), request);
            call.Reply(201, request);
        }

        /// <summary>The target URL comes as a query value.</summary>
        private void HydrationUrl(RestCall call)
        {
            XElement user = SignedIn(call);
            Uri target;
            if (user == null)
                return;
            if (!Uri.TryCreate(call.Query["target_url"] ?? "", UriKind.Absolute, out target))
            {
                Error(call, 400, "INVALID_INPUT", "target_url must be an absolute URL");
                return;
            }
            string code = Guid.NewGuid().ToString("N");
            call.Save("hydrations", code, Json.Object(Json.Str("userId", Json.Get(user, "userId")), Json.Str("targetUrl", target.AbsoluteUri)));
            call.Reply(200, Json.Object(Json.Str("hydrationURL", call.BaseUrl(Prefix) + "/hydration/" + code)));
        }

        private void Hydrate(RestCall call, string code)
        {
            XElement hydration = call.Load("hydrations", code);
            if (hydration == null)
            {
                NotFound(call);
                return;
            }
            call.Delete("hydrations", code);
            call.Context.Response.Redirect(Json.Get(hydration, "targetUrl"));
            call.Reply(302);
        }

        /// <summary>The signed-in ticket when it belongs to the user named ("me": the signed-in one; none: any); otherwise answers the error.</summary>
        private XElement Ticket(RestCall call, string ticketId, string userId)
        {
            if (userId == "me")
            {
                XElement user = SignedIn(call);
                if (user == null)
                    return null;
                userId = Json.Get(user, "userId");
            }
            XElement ticket = call.Load("tickets", ticketId);
            if (ticket == null || (userId != null && Json.Get(ticket, "userId") != userId))
            {
                Error(call, 404, "TICKET_NOT_FOUND", "No signed-in ticket " + ticketId);
                return null;
            }
            return ticket;
        }

        /// <summary>True when the query leaves the value out (or empty) or one of the values is it.</summary>
        private static bool Fits(RestCall call, string name, params string[] values)
        {
            return string.IsNullOrEmpty(call.Query[name]) || values.Contains(call.Query[name]);
        }

        /// <summary>The named user when every challenge answer sent matches one the user gave (case aside); otherwise answers the error.</summary>
        private XElement ChallengedUser(RestCall call, XElement request)
        {
            XElement user = FindUser(call, Json.Get(request, "username"));
            if (user == null)
            {
                Error(call, 404, "USER_NOT_FOUND", "No user " + Json.Get(request, "username"));
                return null;
            }
            var answers = Json.Items(request, "challengeQuestionAnswer").ToList();
            bool right = answers.Count > 0 && answers.All(a => Json.Items(user, "challengeQuestionAnswer").Any(k =>
                Json.Get(k, "question") == Json.Get(a, "question")
                && string.Equals(Json.Get(k, "answer"), Json.Get(a, "answer"), StringComparison.OrdinalIgnoreCase)));
            if (!right)
            {
                Error(call, 400, "CHALLENGE_FAILED", "The challenge answer is wrong");
                return null;
            }
            return user;
        }

        /// <summary>The user who signed the request; otherwise answers 401.</summary>
        private XElement SignedIn(RestCall call)
        {
            XElement user = FindUser(call, OAuthService.SignedInUser(call));
            if (user == null)
                Error(call, 401, "UNAUTHORIZED", "Sign in first");
            return user;
        }

        private static void Save(RestCall call, XElement user)
        {
            call.Save("users", Json.Get(user, "username").ToLowerInvariant(), user);
        }

        /// <summary>The user as answered: without password hash and challenge answers.</summary>
        private static XElement Shown(XElement user)
        {
            var shown = new XElement(user);
            shown.Elements().Where(e => e.Name == "passwordHash" || e.Name == "challengeQuestionAnswer").Remove();
            return shown;
        }
    }
}
