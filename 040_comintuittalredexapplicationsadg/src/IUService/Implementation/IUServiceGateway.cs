/*
 * Calls a user and realm REST service for personas, realms, grants, invitations and channel
 * confirmations. Each public call checks that AuthorizationHeader is set, builds a URL from the
 * configured base URL and a fixed resource path, gets headers through GetHeaders and sends one
 * GET, POST or DELETE through the shared HTTP client. GetHeaders must run before the request,
 * because it reads the SimplerHttpClient property that creates the client on first use, while the
 * requests themselves use the backing field. Where a user id is optional, a null or blank value
 * becomes "me".
 */
using com.intuit.talredex.applications.adg.RESTGateway.IUService.Domain;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using com.intuit.talredex.applications.adg.RESTGateway.IUService.Interface;
using System.Collections;

namespace com.intuit.talredex.applications.adg.RESTGateway.IUService.Implementation
{
    public class IUServiceGateway : IIUServiceGateway
    {
        private const string RealmsResourcePath = "/v1/realms";
        private const string PersonasResourcePath = "/v1/personas";
        private const string UsersResourcePath = "/v1/users";

        private const string GrantsResourcePath = "/v1/grants";

        private const string InvitationsResourcePath = "/v1/invitations";

        private IIUServiceConfiguration _config;

        public IUServiceGateway(IIUServiceConfiguration config)
        {
            _config = config;
        }

        /// <summary>
        /// Backing field; null until the SimplerHttpClient property is first read or assigned.
        /// </summary>
        private ISimplerHttpClient _simplerHttpClient;
        public ISimplerHttpClient SimplerHttpClient
        {
            get
            {
                // The client is created once and takes the configured timeout; a client assigned
                // through the setter keeps its own timeout.
                if (_simplerHttpClient == null)
                {
                    _simplerHttpClient = new SimplerHttpClient();
                    _simplerHttpClient.Timeout = _config.Timeout;
                }
                return _simplerHttpClient;
            }
            set
            {
                _simplerHttpClient = value;
            }
        }

        public string AuthorizationHeader { get; set; }

        private void ValidateAuthorizationHeader()
        {
            if (string.IsNullOrEmpty(AuthorizationHeader))
            {
                // Every method that sends a request calls this first, so none is sent with an
                // empty header.
                throw new ArgumentException("AuthorizationHeader must have been previously set.");
            }
        }

        private void ValidateRealmId(string realmId)
        {
            if (string.IsNullOrEmpty(realmId))
            {
                throw new ArgumentException("realmId can not be null or empty.");
            }
        }

        public List<Persona> GetPersonas(string realmId, List<string> businessRoles)
        {
            ValidateAuthorizationHeader();
            ValidateRealmId(realmId);

            // E.g. realmId "123" gives BaseUrl + "/v1/realms/123/personas".
            string requestUrl = string.Format("{0}{1}/{2}/personas", _config.BaseUrl, RealmsResourcePath, realmId);

            NameValueCollection queryString = new NameValueCollection();

            // Roles are joined into one comma-separated parameter, e.g. ["admin","employee"]
            // becomes business_role=admin,employee; a null or empty list sends no role filter.
            if (businessRoles != null && businessRoles.Any())
            {
                queryString.Add("business_role", string.Join(",", businessRoles));
            }

            // GetHeaders also creates the client if needed, so it has to stay before the Get
            // below.
            IDictionary<string, string> headers = GetHeaders();

            PersonaCollection personaCollection = _simplerHttpClient.Get<PersonaCollection>(requestUrl, queryString, headers);
            return personaCollection.persona;
        }

        public List<Persona> InviteUsers(string realmId, Invite invite)
        {
            ValidateAuthorizationHeader();
            ValidateRealmId(realmId);

            string requestUrl = string.Format("{0}{1}/{2}/personas/invite", _config.BaseUrl, RealmsResourcePath, realmId);

            IDictionary<string, string> headers = GetHeaders();

            // The response is read as a PersonaCollection and only its persona list is returned.
            PersonaCollection personaCollection = _simplerHttpClient.Post<Invite, PersonaCollection>(requestUrl, invite, headers);
            return personaCollection.persona;
        }

        public void RemovePersona(string personaId)
        {
            ValidateAuthorizationHeader();

            // No realm is needed here: the persona is addressed directly, e.g. BaseUrl +
            // "/v1/personas/p1".
            if (string.IsNullOrEmpty(personaId))
            {
                throw new ArgumentException("personaId can not be null or empty.");
            }

            string requestUrl = string.Format("{0}{1}/{2}", _config.BaseUrl, PersonasResourcePath, personaId);

            IDictionary<string, string> headers = GetHeaders();

            _simplerHttpClient.Delete(requestUrl, headers);
        }

        public Persona GetCurrentPersona(string realmId)
        {
            // Passing null makes GetUserPersona look up the caller as "me".
            return GetUserPersona(realmId, null);
        }

        public Persona GetUserPersona(string realmId, string userId)
        {
            ValidateAuthorizationHeader();
            ValidateRealmId(realmId);

            if (string.IsNullOrWhiteSpace(userId))
            {
                userId = "me";
            }

            string requestUrl = string.Format("{0}{1}/{2}/personas", _config.BaseUrl, UsersResourcePath, userId);

            NameValueCollection queryString = new NameValueCollection();
            // realm_id picks the realm, and fields=all asks for every persona field.
            queryString.Add("realm_id", realmId);
            queryString.Add("fields", "all");

            IDictionary<string, string> headers = GetHeaders();

            PersonaCollection personaCollection = _simplerHttpClient.Get<PersonaCollection>(requestUrl, queryString, headers);
            // An empty or missing persona list gives null instead of an exception; otherwise only
            // the first persona is returned.
            if (personaCollection.persona == null || !personaCollection.persona.Any())
            {
                return null;
            }

            return personaCollection.persona.First();
        }

        public IUSRealmInfo GetUserRealm(string userId, IIUSRealmFilter reamFilter)
        {
            ValidateAuthorizationHeader();
            if (string.IsNullOrWhiteSpace(userId))
            {
                userId = "me";
            }

            string requestUrl = string.Format("{0}{1}/{2}/bulk_lookup_realms", _config.BaseUrl, UsersResourcePath, userId);
           
            IDictionary<string, string> headers = GetHeaders();

            // The filter is cast to the concrete IUSRealmFilter, so it must be that type, such as
            // one from GetRealmFilter; its values become the query string.
            NameValueCollection queryFilter=((IUSRealmFilter)reamFilter).GetUserRealmFilter();

            IUSRealmInfo realm = _simplerHttpClient.Get<IUSRealmInfo>(requestUrl, queryFilter, headers);

            return realm;
        }

        public IUSRealmInfo CreateUserRealm(string userId, Realm realm)
        {
            ValidateAuthorizationHeader();
            if (string.IsNullOrWhiteSpace(userId))
            {
                userId = "me";
            }

            string requestUrl = string.Format("{0}{1}/{2}/realms", _config.BaseUrl, UsersResourcePath, userId);
            IDictionary<string, string> headers = GetHeaders();
            Realm returnedRealm = _simplerHttpClient.Post<Realm>(requestUrl, realm, headers);

            // The single created realm is wrapped in a new IUSRealmInfo so the result has the same
            // shape as GetUserRealm returns.
            IUSRealmInfo userRealms = new IUSRealmInfo();
            userRealms.realm.Add(returnedRealm);
            
            return userRealms;
        }

        public Grant CreateGrant(Grant grant)
        {
            ValidateAuthorizationHeader();

            // The URL ends with a slash after the grants path, e.g. BaseUrl + "/v1/grants/".
            string requestUrl = string.Format("{0}{1}/", _config.BaseUrl, GrantsResourcePath);
            IDictionary<string, string> headers = GetHeaders();

            Grant returnedGrant =  _simplerHttpClient.Post<Grant>(requestUrl, grant, headers);

           
            return returnedGrant;
        }

        private IDictionary<string, string> GetHeaders()
        {
            IDictionary<string, string> headers = this.SimplerHttpClient.getIntuitStandardAuthHeader(AuthorizationHeader, _config.AppId);
            return headers;
        }

        public IIUSRealmFilter GetRealmFilter()
        {
            return new IUSRealmFilter();
        }
        
        public List<Invitation> RequestToJoin(string realmId, string adminPortalUrl, string personalMessage)
        {
            ValidateAuthorizationHeader();
            ValidateRealmId(realmId);

            string requestUrl = string.Format("{0}{1}", _config.BaseUrl, InvitationsResourcePath);
            IDictionary<string, string> headers = GetHeaders();
            InvitationCollection invitations = new InvitationCollection();
            Invitation invitation = new Invitation();
            // The invitation is added before it is filled in; the list holds the same object, so
            // the settings below still reach the posted body.
            invitations.invitation.Add(invitation);
            invitation.realmId = realmId;
            // Builds a single join request for the business employee role in the given realm; the
            // admin portal URL and personal message go on the collection, not on the invitation.
            invitation.type = "join";
            Role businessEmployeeRole = new Role();
            businessEmployeeRole.roleType = "business";
            businessEmployeeRole.name = "employee";
            invitation.role.Add(businessEmployeeRole);
            invitations.adminPortalUrl = adminPortalUrl;
            invitations.personalMessage = personalMessage;
            // The response replaces the local collection, so the returned list is the one the
            // service sends back.
            invitations = _simplerHttpClient.Post<InvitationCollection>(requestUrl, invitations, headers);
            return invitations.invitation;
        }

        public string SendChannelConfirmation(string userId, ChannelConfirmation confirmation){
            ValidateAuthorizationHeader();
            if (string.IsNullOrWhiteSpace(userId))
            {
                userId = "me";
            }

            string requestUrl = string.Format("{0}{1}/{2}/confirmations", _config.BaseUrl, UsersResourcePath, userId);
            IDictionary<string, string> headers = GetHeaders();
            // The posted object is replaced by the response, and only its confirmation id is
            // returned.
            confirmation = _simplerHttpClient.Post<ChannelConfirmation>(requestUrl, confirmation, headers);

            return confirmation.confirmationId;
        }

        public string SendChannelConfirmation(ChannelConfirmation confirmation)
        {
            // A null user id sends the confirmation for "me".
            return SendChannelConfirmation(null, confirmation);
        }
    }
}
