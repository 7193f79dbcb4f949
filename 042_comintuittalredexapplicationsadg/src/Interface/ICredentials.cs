/*
 * Holds the user name, password and realm id passed to IADGAuthentication.Login.
 */
namespace com.intuit.talredex.applications.adg.Authentication.Interface
{
    public interface ICredentials
    {
        string UserName { get; set; }

        string Password { get; set; }

        string RealmId { get; set; }
    }
}
