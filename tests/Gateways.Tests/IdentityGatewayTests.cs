using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using com.intuit.talredex.applications.adg.OIIGateway.Domain;
using com.intuit.talredex.applications.adg.OIIGateway.Interface;
using Xunit;

namespace Gateways.Tests
{
    /// <summary>016: the identity gateway's user jobs through the Spring-made, advised gateway.</summary>
    [Collection("stand-ins")]
    public class IdentityGatewayTests
    {
        private const string Question = "Who was your childhood hero?";
        private readonly StandIns standIns;

        public IdentityGatewayTests(StandIns standIns)
        {
            this.standIns = standIns;
        }

        [Fact]
        public void CreatesFindsSignsInRenamesAndRecoversAUser()
        {
            IOIIGateway gateway = standIns.Gateway;
            string name = "id" + Guid.NewGuid().ToString("N").Substring(0, 8);
            var user = OIIDomainFactory.CreateUser(name, "Pw-1", "Grace", "Hopper");
            user.Email = OIIDomainFactory.CreateEmail(name + "@example.com", true);
            user.ChallengeQuestionAnswers = OIIDomainFactory.CreateChallengeQuestionAnswers(Question, "Ada");

            Assert.NotNull(gateway.CreateNewUser(user).UserId);
            Assert.Equal("Grace", gateway.GetUserByUserName(name).FullNames[0].FirstName);

            Assert.True(gateway.Login(name, "Pw-1", null));
            Assert.Equal(name, gateway.GetAuthenticatedUser().UserName);
            Assert.True(gateway.UpdateUserName("Amazing", "Grace"));
            Assert.Equal("Amazing", gateway.GetAuthenticatedUser().FullNames[0].FirstName);

            Assert.True(gateway.EmailForgotUserName(name + "@example.com"));
            string mail = Directory.GetFiles(Path.Combine(standIns.Host.DataFolder, "oii", "mails")).Select(File.ReadAllText).Single(m => m.Contains(name + "@example.com"));
            Assert.Contains("Your user name is " + name, mail);

            Assert.True(gateway.VerifySecurityChallenge(name, Question, "ada"));
            Assert.Throws<OIIException>(() => gateway.VerifySecurityChallenge(name, Question, "Bob"));
            Assert.Throws<OIIException>(() => gateway.ForgotPassword(name, "Pw-2", Question, "Bob", "EMAIL"));
            Assert.True(gateway.ForgotPassword(name, "Pw-2", Question, "Ada", "EMAIL"));
            gateway.Logout();
            Assert.ThrowsAny<Exception>(() => gateway.Login(name, "Pw-1", null));
            Assert.True(gateway.Login(name, "Pw-2", null));
            gateway.Logout();
        }

        [Fact]
        public void SignsInForATicketWithoutAnEarlierLogin()
        {
            IOIIGateway gateway = standIns.Gateway;
            string name = "si" + Guid.NewGuid().ToString("N").Substring(0, 8);
            string userId = gateway.CreateNewUser(OIIDomainFactory.CreateUser(name, "Pw-1")).UserId;
            gateway.Logout();

            OIIIAMTicket ticket = gateway.SignIn(OIIDomainFactory.CreateLogin(name, "Pw-1", null));
            Assert.False(string.IsNullOrEmpty(ticket.Ticket));
            Assert.Equal(userId, ticket.UserId);
        }

        [Fact]
        public void CreatesAndListsRealmsSignsInBindsAndSignsOutTicketsAsksToJoinAndHydrates()
        {
            IOIIGateway gateway = standIns.Gateway;
            string name = "rl" + Guid.NewGuid().ToString("N").Substring(0, 8);
            string userId = gateway.CreateNewUser(OIIDomainFactory.CreateUser(name, "Pw-1")).UserId;
            Assert.True(gateway.Login(name, "Pw-1", null));
            try
            {
                var other = gateway.CreateRealmForAuthenticatedUser("Other Co", new List<OIIProduct> { new OIIProduct { ProductId = "other" } });
                var realm = gateway.CreateTALREDEXRealmForAuthenticatedUser("Tax Co");
                Assert.Equal(new[] { realm.RealmId }, gateway.ListRealmsForUser(userId, "admin").Select(r => r.RealmId));
                Assert.Empty(gateway.ListRealmsForUser(userId, "employee"));

                Assert.Throws<OIIException>(() => gateway.SignIn(OIIDomainFactory.CreateLogin(name, "Pw-2", null)));
                OIIIAMTicket ticket = gateway.SignIn(OIIDomainFactory.CreateLogin(name, "Pw-1", null));
                Assert.Throws<OIIException>(() => gateway.BindToRealm(ticket, "unknown"));
                Assert.Equal("admin", gateway.BindToRealm(ticket, realm.RealmId).Roles[0].Name);
                Assert.Equal(realm.RealmId, gateway.VerifyTicket(ticket.Ticket).RealmId);
                Assert.True(gateway.SignOut(ticket.Ticket));
                Assert.Throws<OIIException>(() => gateway.VerifyTicket(ticket.Ticket));

                Assert.Throws<OIIException>(() => gateway.RequestToJoinRealm(userId, null, "unknown", null, null));
                Assert.True(gateway.RequestToJoinRealm(userId, null, other.RealmId, "http://127.0.0.1/admin", "Please add me"));
                Assert.Contains(Directory.GetFiles(Path.Combine(standIns.Host.DataFolder, "oii", "invitations")).Select(File.ReadAllText),
                    j => j.Contains(other.RealmId) && j.Contains("Please add me") && j.Contains(userId));
                string hydration = gateway.GetHydrationURL("http://127.0.0.1/home?a=1&b=%2F");
                Assert.StartsWith(standIns.Url + "/oii/v1/hydration/", hydration);
                var request = (System.Net.HttpWebRequest)System.Net.WebRequest.Create(hydration);
                request.AllowAutoRedirect = false;
                using (var response = request.GetResponse())
                    Assert.Equal("http://127.0.0.1/home?a=1&b=%2F", response.Headers["Location"]);
            }
            finally
            {
                gateway.Logout();
            }
        }
    }
}
