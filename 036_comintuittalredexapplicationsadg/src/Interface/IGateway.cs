using System;
using Common.Logging;
using com.intuit.talredex.applications.adg.Authentication.Interface;


namespace com.intuit.talredex.applications.adg.ADGCore.Interface
{
    /// <summary>
    /// Gateway session contract: Login takes user, password and realm id and returns a bool; Logout
    /// takes no arguments. The log and authentication objects are settable properties.
    /// </summary>
    public interface IGateway
    {
        /// <summary>
        /// Gets or sets the log.
        /// </summary>
        /// <value>The log.</value>
        ILog Log { get; set; }

        /// <summary>
        /// Loggin an authenticate the specified credentials
        /// </summary>
        /// <param name="user">he user.</param>
        /// <param name="password">The password.</param>
        /// <param name="realmId">The realm id.</param>
        /// <returns></returns>
        bool Login(String user, String password, string realmId);

        /// <summary>
        /// Logouts this instance.
        /// </summary>
        void Logout();
               
        /// <summary>
        /// Gets or sets the authentication.
        /// </summary>
        /// <value>The authentication.</value>
        com.intuit.talredex.applications.adg.Authentication.Interface.IADGAuthentication Authentication { get; set; }

 
    }
}
