/*
 * Keeps an employee's account on the remote portal in step with the local employee. SignIn checks
 * the credentials through the injected authenticator, then stores them and the returned portal
 * user id on the employee. SignOut clears those same three fields. UpdateOrAdd tries an update
 * first and falls back to creating the user. employee.PortalID is the link between the local
 * record and the portal user, and Delete relies on it too. FindEmployee works the other way, going
 * from a portal user id to a local employee through the database context.
 */
using cytelor.Data;
using cytelor.Http;
using cytelor.ObjectMapping;
using PortalService.ServiceModel;
using System.Linq;
using System.Net;

namespace cytelor.Business
{
    public class EmployeeHandler : IEmployeeHandler
    {
        public EmployeeHandler(IUserAuthenticator auth, IHttpClient http, IMappingService mapper)
        {
            this.auth = auth;
            this.http = http;
            this.mapper = mapper;
        }

        public void SignIn(IEmployee employee, string email, string password)
        {
            // The employee is changed only after Authenticate returns, so if it throws, the
            // employee's portal fields keep their old values.
            var portalUserID = auth.Authenticate(email, password);

            employee.PortalEmailAddress = email;
            employee.PortalPassword = password;
            employee.PortalID = portalUserID;
        }

        public void SignOut(IEmployee employee)
        {
            employee.PortalEmailAddress = null;
            employee.PortalPassword = null;
            // Zero stands for no portal user here, matching the int type of PortalID.
            employee.PortalID = 0;
        }

        public int UpdateOrAdd(IEmployee employee)
        {
            try
            {
                http.Put(mapper.Map<UpdateUserRequest>(employee));
            }
            catch (HttpException e)
            {
                // Only a 404 from the update leads to creating the user; any other HTTP error is
                // rethrown unchanged.
                if (e.StatusCode == HttpStatusCode.NotFound)
                {
                    try
                    {
                        var newUser = http.Post(mapper.Map<CreateUserRequestV2>(employee));
                        employee.PortalID = newUser.user.id;

                    }
                    catch (HttpException ex)
                    {
                        // A 409 whose message contains this exact text is treated as the user
                        // already existing, and the response body is parsed for that user's id.
                        // Any other failure of the create is rethrown.
                        if (ex.StatusCode == HttpStatusCode.Conflict && ex.Message.Contains("Please update to the latest version of PelriNor"))
                        { 
                            var conflictUser = Newtonsoft.Json.JsonConvert.DeserializeObject<UserConflictResponse>(ex.Response);
                            employee.PortalID = conflictUser.user.id;
                        }
                        else throw;
                    }
                }
                else throw;
            }

            // On the plain update path PortalID comes back as it was; it changes only when the
            // create or conflict branch ran.
            return employee.PortalID;
        }

        public void Delete(IEmployee employee)
        {
            http.Delete(new DeleteUserRequest { id = employee.PortalID });
        }

        public IEmployee FindEmployee(IDbContext db, int portalUserID)
        {
            // FirstOrDefault yields 0 when no row has this portal user id, and that 0 is passed to
            // GetEmployee as is.
            var id = db.Query(x =>
                x.tblEmployees
                    .Where(y => y.fldPortalUserID == portalUserID)
                    .Select(y => y.fldEmployeeID)
                    .FirstOrDefault());

            return db.GetEmployee(id);
        }

        public string GetApiKey()
        {
            try
            {

                var response = http.Post(new GenerateApiKeyRequest());

                return response;
            }
            catch
            {
                throw;
            }

        }

        private readonly IUserAuthenticator auth;
        private readonly IHttpClient http;
        private readonly IMappingService mapper;
    }
}
