using System;
using System.Collections.Generic;

namespace com.intuit.talredex.applications.adg.RESTGateway.IUService.Interface
{
    /// <summary>
    /// Filter values for GetUserRealm. Get an instance from GetRealmFilter instead of constructing
    /// one.
    /// </summary>
    public interface IIUSRealmFilter
    {
        /// <summary>
        /// Restricts results to a realm ID.
        /// </summary>
        string RealmIdRealmFilter { get; set; }
        /// <summary>
        /// Restricts results to a business role.
        /// </summary>
        string BusinessRoleRealmFilter { get; set; }
        /// <summary>
        /// Filters on grant offering ID rather than on realm fields.
        /// </summary>
        string OfferingIdGrantFilter { get; set; }
    }

    /// <summary>
    /// Connection settings for the IUService gateway.
    /// </summary>
    public interface IIUServiceConfiguration
    {
        string BaseUrl { get; set; }
        string AppId { get; set; }
        /// <summary>
        /// Not set by GetNewIUServiceConfiguration; assign it afterwards when needed.
        /// </summary>
        TimeSpan Timeout { get; set; }
    }
    
    /// <summary>
    /// Builds gateway and configuration instances behind interfaces.
    /// </summary>
    public interface IIUServiceFactory
    {
        /// <summary>
        /// Get Instance of IUServiceGateway .
        /// </summary>
        /// <param name="iuServiceConfiguration">IUService configuration object</param>
        /// <returns>Instance of IUServiceGateway class</returns>
        IIUServiceGateway GetNewIUServiceGateway(IIUServiceConfiguration iuServiceConfiguration);

        /// <summary>
        /// Gets the new IUService configuration.
        /// </summary>
        /// <param name="baseUrl">The base url.</param>
        /// <param name="appId">Application id.</param>
        /// <returns> IUService configuration instance</returns>
        IIUServiceConfiguration GetNewIUServiceConfiguration(string baseUrl, string appId);
    }

    /// <summary>
    /// Personas, realms, grants, invitations and channel confirmations. The realm ID is a path
    /// parameter in most calls.
    /// </summary>
    public interface IIUServiceGateway
    {
        /// <summary>
        /// Used for every call on this gateway, because no method takes its own header. The
        /// context-free SendChannelConfirmation overload relies on the user this header identifies.
        /// </summary>
        string AuthorizationHeader { get; set; }

        /// <summary>
        /// List of Persona based on realm id path parameter and businessroles separated by ,(comma)
        /// </summary>
        /// <param name="realmId">realm id</param>
        /// <param name="businessRoles">user roles in list of string</param>
        /// <returns></returns>
        List<Domain.Persona> GetPersonas(string realmId, List<string> businessRoles);

        /// <summary>
        /// Invite Users based on a request body holding reference, email, firstname, lastname, businessrole, offeringId and type.
        /// </summary>
        /// <param name="realmId">realm id</param>
        /// <param name="invite">invites in list of object</param>
        /// <returns></returns>
        List<Domain.Persona> InviteUsers(string realmId, Domain.Invite invite);

        /// <summary>
        /// Method to remove Persona. Success , just 200 HTTP status code if success. Appropriate HTTP errors if operation failed. Invalid request
        /// </summary>
        /// <param name="personaId">persona id</param>
        /// <returns></returns>
        void RemovePersona(string personaId);

        /// <summary>
        /// Method to get Current Persona.
        /// </summary>
        /// <param name="reamlId">relm id</param>
        /// <returns></returns>
        Domain.Persona GetCurrentPersona(string reamlId);

        /// <summary>
        /// User Persona Info.
        /// </summary>
        /// <param name="realmId">realm id</param>
        /// <param name="userId">user id</param>
        /// <returns></returns>
        Domain.Persona GetUserPersona(string realmId, string userId);

        /// <summary>
        /// Get user realms based on userid path param
        /// </summary>
        /// <param name="userId"></param>
        /// <param name="reamFilter"></param>
        /// <returns></returns>
        Domain.IUSRealmInfo GetUserRealm(string userId, IIUSRealmFilter reamFilter);

        /// <summary>
        /// IUS realm info for a user.
        /// </summary>
        /// <param name="userId"></param>
        /// <param name="realm"></param>
        /// <returns></returns>
        Domain.IUSRealmInfo CreateUserRealm(string userId, Domain.Realm realm);

        /// <summary>
        /// Create or A new Realm & company Clones a home realm with or without invitations to clone data. Also associates a company to the realm.
        /// </summary>
        /// <param name="grant"></param>
        /// <returns></returns>
        Domain.Grant CreateGrant(Domain.Grant grant);

        /// <summary>
        /// Get realm filter instance builder.
        /// </summary>
        /// <returns></returns>
        IIUSRealmFilter GetRealmFilter();

        /// <summary>
        /// Request to join request API to join the user to companies in the firm
        /// </summary>
        /// <param name="realmId">Company realm id</param>
        /// <param name="adminPortalUrl">Admin url</param>
        /// <param name="personalMessage">Message</param>
        /// <returns></returns>
        List<Domain.Invitation> RequestToJoin(string realmId, string adminPortalUrl, string personalMessage);

        /// <summary>
        /// Send a channel confirmation (such as email) to a user for a specific channel address (such as email address).
        /// </summary>
        /// <param name="userId"></param>
        /// <param name="confirmation">channelAddress is the email address and channelExpiration is oneTime/global</param>
        /// <returns></returns>
        string SendChannelConfirmation(string userId, Domain.ChannelConfirmation confirmation);


        /// <summary>
        /// Send a channel confirmation (such as email) to the contextually available user for a specific channel address (such as email address).
        /// </summary>
        /// <param name="confirmation">channelAddress is the email address and channelExpiration is oneTime/global</param>
        /// <returns></returns>
        string SendChannelConfirmation(Domain.ChannelConfirmation confirmation);
    }
}
