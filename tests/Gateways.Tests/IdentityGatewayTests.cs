using System;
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
    }
}
