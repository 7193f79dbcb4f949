/*
 * Holds relative URI templates and fixed values for the gateway's calls. Names in braces, such as
 * {userId} or {ticketId}, are placeholders left for callers to fill in. Any query string is
 * already written into its template.
 */
namespace com.intuit.talredex.applications.adg.OIIGateway.Implementation
{
    internal class OIIConstants
    {
        public const string OII_API_GET_USER_URI					= "users/me?username={username}";
        public const string OII_API_CREATE_USER_URI				= "users";
        /// <summary>
        /// Unlike its neighbours, this is a static field rather than a const, so it is read at run
        /// time instead of being compiled into callers.
        /// </summary>
        public static string OII_API_LOOKUP_USER					= "users/{userId}";
        public const string OII_API_FORGOT_PASSWORD				= "users/me/forgot_password";
        public const string OII_API_FORGOT_USERNAME                = "users/me/forgot_username";
        public const string OII_API_VERIFY_SECURITY_CHALLENGES     = "users/me/challenges?operation=verify";
        /// <summary>
        /// This code and the description below form a pair for an error whose cause is not known.
        /// </summary>
        public const string OII_ERROR_UNKNOWN_CODE					= "UNKNOWN";
        public const string OII_ERROR_UNKNOWN_DESC					= "Unknown error";
        /// <summary>
        /// Five placeholders must be filled here: userId in the path and four query values.
        /// </summary>
        public const string OII_API_LOOKUP_REALMS					= "users/{userId}/realms?business_role={businessRole}&realm_type={realmType}&attribute_namespace={attribNamespace}&product_field_filter={productFieldFilter}";
        public const string OII_API_REALMTYPE_COMPANY				= "QBNCompany";
        public const string OII_API_ATTRIBUTE_NAMESPACE_TALREDEX		= "Intuit.sbe.partnerplatform.TALREDEX";
        /// <summary>
        /// "me" and "current" are literal path segments, as in the users/me and hydration/current
        /// templates.
        /// </summary>
        public const string OII_API_CURRENT_USER					= "me";
        public const string OII_API_CURRENT_REALM					= "current";
        public const string OII_API_CREATE_REALM					= "users/me/realms";
        public const string OII_API_SIGNIN						    = "iamtickets";
        public const string OII_API_SETREALM						= "iamtickets/{ticketId}?operation=set_realm";
        /// <summary>
        /// Verify and sign-out use identical template text, so the path alone does not tell the two
        /// calls apart.
        /// </summary>
        public const string OII_API_VERIFYTICKET					= "iamtickets/{ticketId}?user_id={userId}";
        public const string OII_API_SIGNOUT						= "iamtickets/{ticketId}?user_id={userId}";
        public const string OII_API_JOINREQUEST					= "invitations";
        public const string OII_API_GET_HYDRATION_URL              = "hydration/current/hydrationurl?target_url={targeturl}";
        public const string OII_UPDATE_USER                        = "users/me";
    }
}
