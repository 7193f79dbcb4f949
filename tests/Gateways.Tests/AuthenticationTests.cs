using System;
using System.Threading;
using com.intuit.talredex.applications.adg.Authentication.Implementation;
using com.intuit.talredex.applications.adg.OIIGateway.Domain;
using Xunit;

namespace Gateways.Tests
{
    /// <summary>042: consumer activation, xAuth login, re-login on expiry and logout against the OAuth stand-in.</summary>
    [Collection("stand-ins")]
    public class AuthenticationTests
    {
        private readonly StandIns standIns;

        public AuthenticationTests(StandIns standIns)
        {
            this.standIns = standIns;
        }

        private AuthenticationService NewService(string appToken, string expirySeconds)
        {
            return new AuthenticationService(appToken, standIns.Url + "/oauth/v1/get_access_token_by_credentials",
                standIns.Url + "/oauth/v1/create_consumer?appToken=", expirySeconds);
        }

        private string NewUser()
        {
            string name = "auth" + Guid.NewGuid().ToString("N").Substring(0, 8);
            standIns.Gateway.CreateNewUser(OIIDomainFactory.CreateUser(name, "Pw-1"));
            return name;
        }

        [Fact]
        public void ActivatesLogsInAgainOnExpiryAndLogsOut()
        {
            string appToken = "auth-" + Guid.NewGuid().ToString("N");
            // Expiry is kept in whole epoch seconds, so a token of 3 s lasts 2 to 3 s.
            var authentication = new ADGAuthentication { AuthenticationService = NewService(appToken, "3") };
            Assert.True(new SecureData(DataStorageScope.User, "IntuitADG", appToken, 1).HasClientId);
            var credentials = new Credentials(NewUser(), "Pw-1", null);

            string first = authentication.Login(credentials).Token;
            Assert.True(authentication.IsAuthenticated(AuthenticationModeType.OAUTH));
            Assert.Equal(first, authentication.Login(credentials).Token);

            Thread.Sleep(3100);
            Assert.False(authentication.IsAuthenticated(AuthenticationModeType.IAM_TICKET));
            string second = authentication.Login(credentials).Token;
            Assert.NotEqual(first, second);

            authentication.Logout();
            Assert.Null(authentication.Token);
            Assert.False(authentication.IsAuthenticated(AuthenticationModeType.OAUTH));
            Assert.True(authentication.IsAuthenticated(AuthenticationModeType.NONE));
        }

        [Fact]
        public void WrongPasswordFailsAndLeavesNoToken()
        {
            string appToken = "auth-" + Guid.NewGuid().ToString("N");
            var authentication = new ADGAuthentication { AuthenticationService = NewService(appToken, "3600") };
            string user = NewUser();

            Assert.Throws<Exception>(() => authentication.Login(new Credentials(user, "wrong", null)));
            Assert.Null(authentication.SavedCredentials);
            Assert.False(authentication.IsAuthenticated(AuthenticationModeType.OAUTH));
            string token = authentication.Login(new Credentials(user, "Pw-1", null)).Token;

            // A later service of the same application reuses the stored consumer and token.
            Assert.Equal(token, new ADGAuthentication { AuthenticationService = NewService(appToken, "3600") }.Token.Token);
        }
    }
}
