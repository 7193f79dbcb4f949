// Stand-in for the identity service (OII REST API) that 016's gateway calls, with a small user
// store. Sign-in services are not rebuilt: users are kept as sent (the password only as a hash),
// "me" is the user whose OAuth token signed the request (see OAuthService), and the forgotten
// user name goes to an outbox of mails kept beside the users. Errors are {responseCode, responseMessage}.
//   POST users                                  create a user
//   GET  users/me?username=U  |  GET users/me   a user by name | the signed-in user
//   PUT  users/me                               {user:{fullName}}: rename the signed-in user (204)
//   PUT  users/me/forgot_password               new password after a right challenge answer (204)
//   PUT  users/me/forgot_username               {email}: mails the user name (204)
//   PUT  users/me/challenges?operation=verify   checks a challenge answer (204)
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
