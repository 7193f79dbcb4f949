/*
 * Adds credential sign-in to HTTP authentication. EmployeeHandler.SignIn stores the returned int
 * as PortalID.
 */
using cytelor.Http;

namespace cytelor.Business
{
    public interface IUserAuthenticator : IHttpAuthenticator
    {
        int Authenticate(string email, string password);
    }
}
