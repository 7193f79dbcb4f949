// Example of the gateway libraries' caller (the desktop tax program, not in the repository):
// mono Gateways.exe [stand-in host URL, default http://127.0.0.1:8095]
// with the stand-in web services running on that address (stubs/WebServices).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Threading;
using com.intuit.talredex.applications.adg.ADGCore.Exceptions;
using com.intuit.talredex.applications.adg.ADGCore.Implementation;
using com.intuit.talredex.applications.adg.Authentication.Implementation;
using com.intuit.talredex.applications.adg.OIIGateway.Domain;
using com.intuit.talredex.applications.adg.OIIGateway.Implementation;
using com.intuit.talredex.applications.adg.OIIGateway.Interface;
using Spring.Context.Support;
using Spring.Http;
using Spring.Http.Converters;

// The caller's version: 040's workflow gateway takes the tax year from it (1979 + major).
[assembly: AssemblyVersion("40.0.0.0")]

namespace Gateways
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            string host = args.Length > 0 ? args[0].TrimEnd('/') : "http://127.0.0.1:8095";
            string run = DateTime.UtcNow.ToString("yyyyMMddHHmmss");

            Console.WriteLine("== 036 start-up: configuration, Spring context, logging");
            var gateway = (IOIIGateway)new OIIGatewayFactory().GetGateway();
            Console.WriteLine("logging adapter: " + Common.Logging.LogManager.Adapter.GetType().Name);
            Console.WriteLine("Spring context: " + ContextRegistry.GetContext("Spring.ADG").Name + ", gateway " + gateway.GatewayRestTemplate.BaseAddress);

            Identity(gateway, "ada" + run, host);
            GZip();
            Authentication(host, "ada" + run);
            RestServices.Run(host, "ada" + run);
            return 0;
        }

        private static void Identity(IOIIGateway gateway, string userName, string host)
        {
            const string question = "What was the name of your first pet?";
            Console.WriteLine("== 016 identity gateway");
            var user = OIIDomainFactory.CreateUser(userName, "Secret-1", "Ada", "Lovelace");
            user.Email = OIIDomainFactory.CreateEmail(userName + "@example.com", true);
            user.ChallengeQuestionAnswers = OIIDomainFactory.CreateChallengeQuestionAnswers(question, "Rex");
            Console.WriteLine("create user: id " + gateway.CreateNewUser(user).UserId);
            Console.WriteLine("get user by name: " + gateway.GetUserByUserName(userName).FullNames[0].FirstName);
            Console.WriteLine("login (xAuth): " + gateway.Login(userName, "Secret-1", null));
            Console.WriteLine("signed-in user: " + gateway.GetAuthenticatedUser().UserName);
            Console.WriteLine("update user name: " + gateway.UpdateUserName("Augusta", "King"));
            Console.WriteLine("signed-in user now: " + gateway.GetAuthenticatedUser().FullNames[0].FirstName);
            Console.WriteLine("forgot user name: " + gateway.EmailForgotUserName(userName + "@example.com"));
            Console.WriteLine("security challenge: " + gateway.VerifySecurityChallenge(userName, question, "rex"));
            Console.WriteLine("forgot password: " + gateway.ForgotPassword(userName, "Secret-2", question, "Rex", "EMAIL"));
            gateway.Logout();
            Console.WriteLine("login with the new password: " + gateway.Login(userName, "Secret-2", null));
            Realms(gateway, userName, host);
            gateway.Logout();

            Console.WriteLine("== 036 exception policy");
            try
            {
                gateway.GetAuthenticatedUser();
            }
            catch (ADGSecurityException e)
            {
                Console.WriteLine("signed out, signed-in user refused: " + e.Message);
            }
            try
            {
                gateway.ForgotPassword(userName, "Secret-3", question, "Fido", "EMAIL");
            }
            catch (OIIException e)
            {
                Console.WriteLine("forgot password, wrong answer: " + e.Message + " (" + e.Error.ResponseCode + "), logged to adg.log with the new password masked");
            }
            try
            {
                gateway.CreateNewUser(OIIDomainFactory.CreateUser(userName, "Secret-3"));
            }
            catch (OIIException e)
            {
                Console.WriteLine("same user again: " + e.Message + " (" + e.Error.ResponseCode + ")");
            }
        }

        private static void Realms(IOIIGateway gateway, string userName, string host)
        {
            Console.WriteLine("== 016 realms, tickets, join request, hydration");
            string userId = gateway.GetAuthenticatedUser().UserId;
            var books = gateway.CreateRealmForAuthenticatedUser("Lovelace Books", new List<OIIProduct> { new OIIProduct { ProductId = "Example.Bookkeeping" } });
            Console.WriteLine("create realm: " + books.RealmId + " " + books.DisplayName[0] + " (" + books.RealmType + ")");
            var tax = gateway.CreateTALREDEXRealmForAuthenticatedUser("Lovelace Tax");
            Console.WriteLine("create TALREDEX realm: " + tax.RealmId + " " + tax.DisplayName[0]);
            Console.WriteLine("TALREDEX realms the user holds as admin: " + string.Join(", ", gateway.ListRealmsForUser(userId, "admin").Select(r => r.DisplayName[0])));
            OIIIAMTicket ticket = gateway.SignIn(OIIDomainFactory.CreateLogin(userName, "Secret-2", null));
            Console.WriteLine("sign in: ticket " + ticket.Ticket + " of user " + ticket.UserId);
            ticket = gateway.BindToRealm(ticket, tax.RealmId);
            Console.WriteLine("bind to the TALREDEX realm: " + ticket.RealmId + " as " + ticket.Roles[0].Name);
            try
            {
                gateway.BindToRealm(ticket, "no-such-realm");
            }
            catch (OIIException e)
            {
                Console.WriteLine("bind to an unknown realm: " + e.Message + " (" + e.Error.ResponseCode + ")");
            }
            Console.WriteLine("verify ticket: realm " + gateway.VerifyTicket(ticket.Ticket).RealmId);
            Console.WriteLine("sign out: " + gateway.SignOut(ticket.Ticket));
            try
            {
                gateway.VerifyTicket(ticket.Ticket);
            }
            catch (OIIException e)
            {
                Console.WriteLine("verify the signed-out ticket: " + e.Message + " (" + e.Error.ResponseCode + ")");
            }
            Console.WriteLine("request to join " + books.DisplayName[0] + ": " + gateway.RequestToJoinRealm(userId, null, books.RealmId, host + "/admin", "Please add me"));
            string hydration = gateway.GetHydrationURL(host + "/srs/TALREDEX/40/Release/setup.txt");
            var request = (HttpWebRequest)WebRequest.Create(hydration);
            request.AllowAutoRedirect = false;
            using (var response = request.GetResponse())
                Console.WriteLine("hydration URL: " + hydration + " -> " + response.Headers["Location"]);
        }

        private static void GZip()
        {
            Console.WriteLine("== 036 gzip message converters");
            var user = OIIDomainFactory.CreateUser("gzip", "x", new string('A', 2000), "B");
            var xml = new GZipDataContractHttpMessageConverter();
            var message = new Message();
            xml.Write(user, null, message);
            byte[] sent = message.Sent();
            Console.WriteLine("XML body: " + sent.Length + " bytes sent, Content-Encoding " + message.Headers["Content-Encoding"]);
            var reply = new Message(sent, message.Headers);
            Console.WriteLine("read back: first name of " + xml.Read<com.intuit.talredex.applications.adg.OIIGateway.OIIDomain.OIIUser>(reply).FullNames[0].FirstName.Length + " letters");

            var form = new System.Collections.Specialized.NameValueCollection { { "note", new string('n', 1500) } };
            var request = new Spring.Http.Client.WebClientHttpRequest((System.Net.HttpWebRequest)System.Net.WebRequest.Create("http://127.0.0.1/"), HttpMethod.POST);
            new GZipFormHttpMessageConverter().Write(form, MediaType.APPLICATION_FORM_URLENCODED, request);
            var body = new MemoryStream();
            request.Body(body);
            Console.WriteLine("form body: " + body.Length + " bytes sent, Content-Encoding " + request.Headers["Content-Encoding"]);
        }

        private static void Authentication(string host, string userName)
        {
            Console.WriteLine("== 042 authentication");
            string appToken = "example-" + Guid.NewGuid().ToString("N");
            var service = new AuthenticationService(appToken, host + "/oauth/v1/get_access_token_by_credentials",
                host + "/oauth/v1/create_consumer?appToken=", "2");
            Console.WriteLine("consumer activated: " + new SecureData(DataStorageScope.User, "IntuitADG", appToken, 1).HasClientId);
            var authentication = new ADGAuthentication { AuthenticationService = service };
            var credentials = new Credentials(userName, "Secret-2", null);
            string first = authentication.Login(credentials).Token;
            Console.WriteLine("login: token " + first + ", expired " + service.TokenExpired());
            Thread.Sleep(3000);
            Console.WriteLine("after 3 s: expired " + service.TokenExpired() + ", authenticated " + authentication.IsAuthenticated(AuthenticationModeType.OAUTH));
            string second = authentication.Login(credentials).Token;
            Console.WriteLine("re-login on expiry: new token " + (second != first) + ", authenticated " + authentication.IsAuthenticated(AuthenticationModeType.OAUTH));
            authentication.Logout();
            Console.WriteLine("logout: token " + (authentication.Token == null ? "gone" : "kept") + ", authenticated " + authentication.IsAuthenticated(AuthenticationModeType.OAUTH));
        }

        /// <summary>A message kept in memory, for trying a converter without sending.</summary>
        private class Message : IHttpOutputMessage, IHttpInputMessage
        {
            private readonly MemoryStream body = new MemoryStream();

            public Message()
            {
                Headers = new HttpHeaders();
            }

            public Message(byte[] bytes, HttpHeaders headers)
            {
                body = new MemoryStream(bytes);
                Headers = headers;
            }

            public HttpHeaders Headers { get; private set; }
            public Action<Stream> Body { get; set; }
            Stream IHttpInputMessage.Body { get { return body; } }

            public byte[] Sent()
            {
                Body(body);
                return body.ToArray();
            }
        }
    }
}
