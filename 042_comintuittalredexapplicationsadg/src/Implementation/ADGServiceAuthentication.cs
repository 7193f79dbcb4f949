/*
 * Holds the header-name constants used by the IAM app-secret interceptor, and an attribute that
 * tags a method with the authentication mode it needs.
 */
namespace com.intuit.talredex.applications.adg.Authentication.Implementation
{
    #region Imports

    using System;

    #endregion

    #region Internal Class - AuthConstants

    internal class AuthConstants
    {
        public const string IAM_AUTH = "Intuit_IAM_Authentication";
        public const string IAM_APPID = "intuit_appid";
        public const string IAM_APPSECRET = "intuit_app_secret";
    }

    #endregion

    #region Class: Authentication Attribute

    [AttributeUsage(AttributeTargets.Method), Serializable()]
    public class AuthenticateAttribute : Attribute
    {
        public AuthenticationModeType AuthenticationMode { get; private set; }

        /// <summary>
        /// Without an argument the mode is OAUTH.
        /// </summary>
        public AuthenticateAttribute()
            : this(AuthenticationModeType.OAUTH)
        {
        }

        public AuthenticateAttribute(AuthenticationModeType authMode)
        {
            AuthenticationMode = authMode;
        }
    }

    #endregion
}
