/*
 * Serializable exception for a method that failed authentication. It keeps the failing method's
 * name, the credentials used and the inner exception, and builds a readable message in its own
 * Message property.
 */
namespace com.intuit.talredex.applications.adg.Authentication.Implementation
{
    #region using statements

    using System;
    using System.Reflection;

    using com.intuit.talredex.applications.adg.Authentication.Interface;

    #endregion

    #region Class: ADGSecurityException

    [Serializable()]
    public class ADGSecurityException : Exception
    {
        private const string FAILED_METHOD_WITH_CREDENTIALS_MESSAGE = "Method {0} failed authentication with the following credentials: Name: {1}; Password: {2}, Domain: {3}";
        private const string FAILED_METHOD_MESSAGE = "Method {0} failed authentication";

        public ICredentials Credentials { get; set; }
        public string MethodFailedName { get; set; }
        public string Message { get; set; }

        public ADGSecurityException()
        {
        }

        public ADGSecurityException(MethodInfo failedMethod, ICredentials credentials, Exception innerException) :
            base(String.Empty, innerException)
        {
            MethodFailedName = failedMethod.Name;
            Credentials = credentials;
            if (credentials != null)
            {
                // {0} receives the MethodInfo itself, so the message shows its signature text,
                // while MethodFailedName holds the bare name. The password is always written as
                // asterisks.
                Message = String.Format(FAILED_METHOD_WITH_CREDENTIALS_MESSAGE, failedMethod, credentials.UserName, "********", credentials.RealmId);
            }
            else
            {
                Message = String.Format(FAILED_METHOD_MESSAGE, failedMethod);
            }

        }
    }

    #endregion
}
