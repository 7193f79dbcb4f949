/*
 * Declares a gateway contract, extending IGateway, for user accounts, password recovery, realms
 * and ticket-based sessions, and exposes a RestTemplate. The ticket methods pass an OIIIAMTicket
 * or its id between calls.
 */
using Spring.Rest.Client;
using com.intuit.talredex.applications.adg.ADGCore.Interface;
using com.intuit.talredex.applications.adg.OIIGateway.OIIDomain;
using System.Collections.Generic;
using com.intuit.talredex.applications.adg.OIIGateway.Domain;

namespace com.intuit.talredex.applications.adg.OIIGateway.Interface
{
    public interface IOIIGateway : IGateway
    {
        RestTemplate GatewayRestTemplate { get; }

        OIIUser CreateNewUser(OIIUser user);

        OIIUser GetUserByUserName(string userName);

        bool ForgotPassword(OIIForgotPasswordUser user);

        /// <summary>
        /// Overload taking the recovery fields as separate strings instead of one
        /// OIIForgotPasswordUser.
        /// </summary>
        bool ForgotPassword(string UserName,
                            string NewPassword,
                            string ChallengeQuestion,
                            string ChallengeQuestionAnswer,
                            string ChannelType);

        List<OIIRealm> ListRealmsForUser(string userId, string role);

        List<string> AllSecurityQuestions();

        OIIUser GetAuthenticatedUser();

        OIIRealm CreateRealmForAuthenticatedUser(string CompanyName, List<OIIProduct> Products);

        /// <summary>
        /// Takes only a company name, with no product list.
        /// </summary>
        OIIRealm CreateTALREDEXRealmForAuthenticatedUser(string CompanyName);

        OIIIAMTicket SignIn(OIILogin login);

        /// <summary>
        /// Takes a ticket, such as one SignIn returns, plus a realm id, and returns a ticket.
        /// </summary>
        OIIIAMTicket BindToRealm(OIIIAMTicket ticket, string realmId);

        OIIIAMTicket VerifyTicket(string ticketId);

        /// <summary>
        /// Like VerifyTicket, needs only the ticket id, not the ticket object.
        /// </summary>
        bool SignOut(string ticketId);

        /// <summary>
        /// Sends an email to the email ID with the associated user name
        /// </summary>
        /// <param name="email">The address to send the email to</param>
        bool EmailForgotUserName(string email);

        /// <summary>
        /// string and System.String are the same C# type, so all five parameters are strings.
        /// </summary>
        bool RequestToJoinRealm(string userId, System.String intuitToken, string targetRealmId, System.String adminPortalURL, System.String personalMsg);

        bool VerifySecurityChallenge(string UserName, string ChallengeQuestion, string ChallengeQuestionAnswer);

        string GetHydrationURL(string targetURL);

        bool UpdateUserName(string firstName, string lastName);
    }
}
