/*
 * Declares employee sign-in, sign-out, portal sync, lookup by portal user id and API key
 * retrieval. EmployeeHandler implements it.
 */
using cytelor.Data;

namespace cytelor.Business
{
    public interface IEmployeeHandler
    {
        void SignIn(IEmployee employee, string email, string password);
        void SignOut(IEmployee employee);
        int UpdateOrAdd(IEmployee employee);
        void Delete(IEmployee employee);
        IEmployee FindEmployee(IDbContext db, int portalUserID);
        string GetApiKey();
    }
}
