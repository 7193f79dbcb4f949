/*
 * Wraps a REST client around a remote user and ticket service. Most public methods build a request
 * object or a dictionary of URL variables, make one GET, POST, PUT or DELETE call through the
 * shared restTemplate field, and turn the reply into a domain object or a bool. SignIn returns a
 * ticket, which BindToRealm takes and VerifyTicket and SignOut address by id. Sign-up and password
 * or user-name recovery are marked with authentication mode NONE; realm, invitation and profile
 * calls are marked IAM_TICKET. The private constructor takes the configuration that
 * OIIGatewayFactory passes through the Spring context.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Runtime.Serialization.Json;
using Spring.Rest.Client.Support;
using Spring.Rest.Client;
using Spring.Http;
using Common.Logging;
using com.intuit.talredex.applications.adg.OIIGateway.Domain;
using com.intuit.talredex.applications.adg.OIIGateway.Interface;
using com.intuit.talredex.applications.adg.OIIGateway.OIIDomain;
using Configuration_NS = com.intuit.talredex.applications.adg.ADGCore.Configuration;
using com.intuit.talredex.applications.adg.AOP;
using com.intuit.talredex.applications.adg.Authentication.Implementation;
using com.intuit.talredex.applications.adg.ADGCore.Interface;
using com.intuit.talredex.applications.adg.ADGCore.Implementation;

namespace com.intuit.talredex.applications.adg.OIIGateway.Implementation
{
    public class OIIGateway : GatewayBase, IOIIGateway
    {
        /// <summary>
        /// Every REST call in the class goes through this one template. It is assigned only through
        /// the private setter of GatewayRestTemplate, and its paths are relative.
        /// </summary>
        private IRestOperations restTemplate;

        /// <summary>
        /// Starts as the shared logger named "ADGLogger". The overriding Log property can replace
        /// it.
        /// </summary>
        private ILog _Log = LogManager.GetLogger("ADGLogger");

        /// <summary>
        /// The constructor is private, so instances come from the Spring context.
        /// OIIGatewayFactory.GetGateway asks for "OIIGateway" and passes the configuration as the
        /// only constructor argument.
        /// </summary>
        private OIIGateway(IGatewayConfiguration config) : base(config)
        {
        }

        public override ILog Log
        {
            get { return _Log; }
            set { _Log = value; }
        }

        /// <summary>
        /// The getter casts to the concrete RestTemplate. If the field holds any other
        /// IRestOperations implementation, the getter throws InvalidCastException.
        /// </summary>
        public RestTemplate GatewayRestTemplate
        {
            get { return (RestTemplate)restTemplate; }
            private set { restTemplate = value; }
        }

        /// <summary>
        /// Builds a new list on every call, so a caller can change its copy without affecting
        /// anyone else. The list has 25 fixed entries. The vacation-spot and musician questions
        /// each appear twice, once spelled "favourite" and once "favorite". The last five entries
        /// are in French.
        /// </summary>
        public List<string> AllSecurityQuestions()
        {
            var questions = new List<string>();
            questions.Add("What was the name of your first pet?");
            questions.Add("What was the name of your childhood best friend?");
            questions.Add("Who was your childhood hero?");
            questions.Add("What was the name of your elementary school?");
            questions.Add("What was your high school mascot?");
            questions.Add("What is your mother's maiden name?");
            questions.Add("What is your favourite vacation spot?");
            questions.Add("What is your favorite vacation spot?");
            questions.Add("What is the name of your favourite musician?");
            questions.Add("What is the name of your favorite musician?");
            questions.Add("What was your first teacher's last name?");
            questions.Add("What is your primary frequent flyer number?");
            questions.Add("What is your oldest child's nickname?");
            questions.Add("What is the name of your favorite sports team?");
            questions.Add("What is the name of your best friend from childhood?");
            questions.Add("What was the make of your first car?");
            questions.Add("What was the name of your first boss?");
            questions.Add("What was the last name of your best man (or maid of honor) at your wedding?");
            questions.Add("Where did you spend your childhood summers?");
            questions.Add("Who is your all-time favorite movie character?");
            questions.Add("Quel était le nom de votre premier animal domestique?");
            questions.Add("Quel était le nom de votre meilleur ami d’enfance?");
            questions.Add("Qui était le héros de votre enfance?");
            questions.Add("Quel était le nom de votre école élémentaire?");
            questions.Add("Quelle était la mascotte de votre école secondaire?");
            return questions;
        }

        [LogCall, HandleException, Authenticate(AuthenticationModeType.NONE)]
        public com.intuit.talredex.applications.adg.OIIGateway.OIIDomain.OIIUser CreateNewUser(com.intuit.talredex.applications.adg.OIIGateway.OIIDomain.OIIUser user)
        {
            // Posts to the relative path "users" and returns the object the server sends back, not
            // the argument the caller passed in.
            user = restTemplate.PostForObject<com.intuit.talredex.applications.adg.OIIGateway.OIIDomain.OIIUser>("users", user);
            return user;
        }

        [HandleException, LogCall, Authenticate(AuthenticationModeType.NONE)]
        public com.intuit.talredex.applications.adg.OIIGateway.OIIDomain.OIIUser GetUserByUserName(string userName)
        {
            // The template expands {username} into the query string, so the caller passes the raw
            // name.
            var urlVariables = new Dictionary<string, object>
            {
                {"username", userName}
            };
            com.intuit.talredex.applications.adg.OIIGateway.OIIDomain.OIIUser user = restTemplate.GetForObject<com.intuit.talredex.applications.adg.OIIGateway.OIIDomain.OIIUser>(
                "users/me?username={username}", urlVariables);
            return user;
        }

        [HandleException, LogCall, Authenticate(AuthenticationModeType.NONE)]
        public bool ForgotPassword(OIIForgotPasswordUser user)
        {
            // Returns true whenever Put returns. A failed request shows up as an exception from
            // the template, not as false.
            restTemplate.Put("users/me/forgot_password", user);
            return true;
        }

        [LogCall, HandleException, Authenticate(AuthenticationModeType.NONE)]
        public bool ForgotPassword(string UserName, string NewPassword, string ChallengeQuestion, string ChallengeQuestionAnswer, string ChannelType)
        {
            // Builds the same payload the overload above sends: a single question-and-answer pair
            // plus the channel type. It then delegates to that overload.
            OIIForgotPasswordUser user = OIIDomainFactory.CreateForgotPasswordUser(UserName, NewPassword);
            user.ChallengeQuestionAnswers = OIIDomainFactory.CreateChallengeQuestionAnswers(ChallengeQuestion, ChallengeQuestionAnswer);
            user.ChannelType = ChannelType;
            return ForgotPassword(user);
        }

        [LogCall, HandleException, Authenticate(AuthenticationModeType.IAM_TICKET)]
        public List<OIIRealm> ListRealmsForUser(string userId, string role)
        {
            // The realm type and both namespace filters are fixed. Only userId and role come from
            // the caller. For example, userId "u1" and role "admin" expand to
            // "users/u1/realms?business_role=admin&realm_type=QBNCompany&…".
            var urlVariables = new Dictionary<string, object>
            {
                {"userId", userId},
                {"realmType", "QBNCompany"},
                {"businessRole", role},
                {"attribNamespace", "Intuit.sbe.partnerplatform.TALREDEX"},
                {"productFieldFilter", "Intuit.sbe.partnerplatform.TALREDEX"}
            };

            com.intuit.talredex.applications.adg.OIIGateway.Domain.OIIRealms retList = restTemplate.GetForObject<com.intuit.talredex.applications.adg.OIIGateway.Domain.OIIRealms>(
                "users/{userId}/realms?business_role={businessRole}&realm_type={realmType}&attribute_namespace={attribNamespace}&product_field_filter={productFieldFilter}", urlVariables);

            // If the reply has no Realms array, the method returns an empty list, so callers never
            // receive null from here.
            if (retList.Realms == null)
                return new List<OIIRealm>();

            return retList.Realms.ToList();
        }

        [HandleException, LogCall, Authenticate(AuthenticationModeType.IAM_TICKET)]
        public OIIUser GetAuthenticatedUser()
        {
            // Supplies only a userId variable, set to "me"; the path template comes from
            // OIIConstants.
            var urlVariables = new Dictionary<string, object>
            {
                {"userId", "me"}
            };
            OIIUser user = restTemplate.GetForObject<OIIUser>(
                OIIConstants.OII_API_LOOKUP_USER, urlVariables);
            return user;
        }

        [HandleException, LogCall, Authenticate(AuthenticationModeType.IAM_TICKET)]
        public OIIRealm CreateRealmForAuthenticatedUser(string CompanyName, List<OIIProduct> Products)
        {
            OIIRealm realm = new OIIRealm();
            // The display name is sent as a one-element array. ToArray throws
            // ArgumentNullException if Products is null.
            realm.DisplayName = new string[] { CompanyName };
            realm.Product = Products.ToArray();
            // The returned realm is the server's reply, which replaces the locally built object.
            realm = restTemplate.PostForObject<OIIRealm>("users/me/realms", realm);
            return realm;
        }

        [HandleException, LogCall, Authenticate(AuthenticationModeType.IAM_TICKET)]
        public OIIRealm CreateTALREDEXRealmForAuthenticatedUser(string CompanyName)
        {
            // Builds a single product entry with one attribute, "enabled" = "true", under a fixed
            // product id. It then delegates to CreateRealmForAuthenticatedUser.
            var realmAttributes = new List<OIIProduct>();

            OIIProduct prod = new OIIProduct();
            prod.ProductId = "Intuit.sbe.partnerplatform.TALREDEX";                
            OIIAttribute attr = new OIIAttribute();
            attr.Name = "enabled";
            attr.Value = "true";
            List<OIIAttribute> attrList = new List<OIIAttribute>();
            attrList.Add(attr);
            prod.Attributes = attrList.ToArray();                

            realmAttributes.Add(prod);

            return CreateRealmForAuthenticatedUser(CompanyName, realmAttributes);
        }

        [LogCall, HandleException, Authenticate(AuthenticationModeType.NONE)]
        public OIIIAMTicket SignIn(OIILogin login)
        {
            // Posts the login to "iamtickets". The returned ticket is what BindToRealm,
            // VerifyTicket and SignOut later take.
            OIIIAMTicket ticket = restTemplate.PostForObject<OIIIAMTicket>("iamtickets", login);
            return ticket;
        }

        [LogCall, HandleException, Authenticate(AuthenticationModeType.IAM_TICKET)]
        public OIIIAMTicket BindToRealm(OIIIAMTicket ticket, string realmId)
        {
            // Copies Ticket, UserId and AgentId into a new request object and sets RealmId on that
            // copy. The caller's ticket object is left unchanged.
            OIIIAMTicket bindRequest = new OIIIAMTicket();
            bindRequest.Ticket = ticket.Ticket;
            bindRequest.UserId = ticket.UserId;
            bindRequest.AgentId = ticket.AgentId;
            bindRequest.RealmId = realmId;
            HttpEntity entity = new HttpEntity(bindRequest);
            var urlVariables = new Dictionary<string, object>
            {
                {"ticketId", ticket.Ticket}
            };
            // PUT is sent with operation=set_realm on the ticket's own id. The method returns the
            // body of the response, not the request it built.
            var response = restTemplate.Exchange<OIIIAMTicket>("iamtickets/{ticketId}?operation=set_realm",
                HttpMethod.PUT, entity, urlVariables);
            OIIIAMTicket retTicket = response.Body;
            return retTicket;
        }

        [HandleException, LogCall, Authenticate(AuthenticationModeType.IAM_TICKET)]
        public OIIIAMTicket VerifyTicket(string ticketId)
        {
            var urlVariables = new Dictionary<string, object>
            {
                {"ticketId", ticketId},
                {"userId", "me"}
            };
            // The user_id query value is always "me", so the ticket is checked against the
            // signed-in user.
            OIIIAMTicket ticket = restTemplate.GetForObject<OIIIAMTicket>("iamtickets/{ticketId}?user_id={userId}", urlVariables);
            return ticket;
        }

        [HandleException, LogCall, Authenticate(AuthenticationModeType.IAM_TICKET)]
        public bool SignOut(string ticketId)
        {
            // A null or empty ticket id returns false without sending any request.
            if (string.IsNullOrEmpty(ticketId))
                return false;

            var urlVariables = new Dictionary<string, object>
            {
                {"ticketId", ticketId},
                {"userId", "me"}
            };
            // Returns true once Delete returns. Failures show up as exceptions from the template.
            restTemplate.Delete("iamtickets/{ticketId}?user_id={userId}", urlVariables);
            return true;
        }

        [LogCall, HandleException, Authenticate(AuthenticationModeType.NONE)]
        public bool EmailForgotUserName(string email)
        {
            OIIForgotUserNameRequest emailUserNameRequest = new OIIForgotUserNameRequest();
            emailUserNameRequest.Email = email;
            HttpEntity entity = new HttpEntity(emailUserNameRequest);
            // Sends the request by PUT through Exchange so that the response status can be read.
            var response = restTemplate.Exchange<com.intuit.talredex.applications.adg.OIIGateway.OIIDomain.OIIForgotUserNameRequest>(
                "users/me/forgot_username", HttpMethod.PUT, entity);
            // Only 204 No Content counts as success. A 200 reply, for example, makes the method
            // return false.
            if (response.StatusCode == HttpStatusCode.NoContent)
                return true;
            return false;
        }

        [LogCall, HandleException, Authenticate(AuthenticationModeType.IAM_TICKET)]
        public bool RequestToJoinRealm(string userId, string intuitToken, string targetRealmId, string adminPortalURL, string personalMsg)
        {
            // Builds a single invitation of type "join" to the target realm. It carries one role:
            // name "employee", role type "business".
            var roles = new OIIRole[1];
            roles[0] = new OIIRole();
            roles[0].Name = "employee";
            roles[0].RoleType = "business";
            var invitations = new OIIInvitation[1];
            invitations[0] = new OIIInvitation();
            invitations[0].RealmId = targetRealmId;
            invitations[0].Roles = roles;
            invitations[0].Type = "join";
            var joinRequest = new OIIInvitations();
            joinRequest.Invitation = invitations;
            joinRequest.PersonalMessage = personalMsg;
            joinRequest.AdminPortalUrl = adminPortalURL;
            OIIInvitations joinResponse = restTemplate.PostForObject<OIIInvitations>("invitations", joinRequest);

            // Returns false only when the POST reply body deserializes to null.
            if (joinResponse == null)
                return false;
            return true;
        }

        [LogCall, HandleException, Authenticate(AuthenticationModeType.IAM_TICKET)]
        public string GetHydrationURL(string targetURL)
        {
            // The target URL is itself a query parameter value; the template encodes it when it
            // expands.
            var urlVariables = new Dictionary<string, object>
            {
                {"targeturl", targetURL}
            };

            OIIHydration hydration = restTemplate.GetForObject<OIIHydration>(
                "hydration/current/hydrationurl?target_url={targeturl}", urlVariables);

            // Returns only the URL field of the reply object.
            return hydration.HydrationURL;
        }

        [HandleException, LogCall, Authenticate(AuthenticationModeType.NONE)]
        public bool VerifySecurityChallenge(string UserName, string ChallengeQuestion, string ChallengeQuestionAnswer)
        {
            // Sends exactly one question-and-answer pair for verification.
            OIIVerifySecurityChallengeRequest orgRequest = new OIIVerifySecurityChallengeRequest()
            {
                UserName = UserName,
                ChallengeQuestionAnswers = new OIIChallengeQuestionAnswer[] { new OIIChallengeQuestionAnswer() { Question = ChallengeQuestion, Answer = ChallengeQuestionAnswer } }
            };
            HttpEntity entity = new HttpEntity(orgRequest);
            var response = restTemplate.Exchange<com.intuit.talredex.applications.adg.OIIGateway.Domain.OIIVerifySecurityChallengeRequest>(
                "users/me/challenges?operation=verify", HttpMethod.PUT, entity);
            // The challenge counts as verified only on 204 No Content; any other status returns
            // false.
            if (response.StatusCode == HttpStatusCode.NoContent)
                return true;
            return false;
        }

        [LogCall, Authenticate(AuthenticationModeType.IAM_TICKET), HandleException]
        public bool UpdateUserName(string firstName, string lastName)
        {
            // Both names go into a single-element FullNames array, nested inside the request body
            // object.
            OIIUserNameUpdateRequest nameRequest = new OIIUserNameUpdateRequest()
            {
                UserNameUpdateRequestBody = new OIIUserNameUpdateRequestBody()
                {
                    FullNames = new OIIFullName[] { new OIIFullName() { FirstName = firstName, LastName = lastName } }
                }
            };
            HttpEntity entity = new HttpEntity(nameRequest);
            var response = restTemplate.Exchange<com.intuit.talredex.applications.adg.OIIGateway.OIIDomain.OIIUser>(
                "users/me", HttpMethod.PUT, entity);
            // Only 204 No Content returns true. The response type argument is OIIUser, but the
            // body is not read.
            if (response.StatusCode == HttpStatusCode.NoContent)
                return true;
            return false;
        }
    }
}
