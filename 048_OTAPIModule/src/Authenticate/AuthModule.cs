/*
 * Issues and checks bearer tokens for employees who use the mobile app, under the
 * otapi/authenticate route. Login and refresh both go through GetRequestToken, which finds the
 * employee, saves a new token key and builds the auth response. The validate_token route checks
 * the caller's token against the employee list. In the login and refresh routes, any exception
 * becomes a 401 whose reason phrase is the exception message.
 */
using Nancy;
using Nancy.ModelBinding;
using OTAPI.Module.Services.Employee;
using OTAPI.Module.Security.Extensions;
using System;
using AlneBex.ServiceModel.Http.Requests.OTAPI.Auth;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Security;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Employee;
using System.Linq;
using AlneBex.Client.OData;

namespace OTAPI.Module.Authenticate
{
    public class AuthModule : NancyModule
    {
        private readonly IEmployeeService _employeeService;

        public AuthModule(IEmployeeService employeeService) : base("otapi/authenticate")
        {
            _employeeService = employeeService;

            // Binds the body to email, password and account number; a failed bind or a failed
            // lookup lands in the catch below as Unauthorized.
            Post["/"] = args =>
            {  
                try
                {
                    var loginPostDto = this.Bind<AuthLoginRequest>();

                    return GetRequestToken(
                        Context, 
                        loginPostDto.EmailAddress, 
                        loginPostDto.Password,
                        loginPostDto.AccountNumber);
                }
                catch (Exception ex)
                {
                    return new Response()
                    {
                        StatusCode = HttpStatusCode.Unauthorized,
                        ReasonPhrase = ex.Message
                    };
                }
            };

            Get["/validate_token"] = args =>
            {
                //Validate the ticket and return the HttpStatusCode
                var currentUser = Context.GetUserIdentityFromJWT();
                // The employee is found by the user id taken from the token's identity, not by
                // email.
                var dynamicEmployee = _employeeService.GetEmployees(Context).FirstOrDefault(x => x.Id == currentUser.UserId);

                // Yields null if the user is not found, the token fails validation, or the
                // employee is not mobile-enabled or not current; otherwise yields the stored token
                // key.
                return dynamicEmployee == null || JwtBearerAuthentication.Validate(Context, _employeeService) == null
                    ? null
                    : !dynamicEmployee.MobileEnabled || !dynamicEmployee.Current
                        ? null
                        : dynamicEmployee.Credentials.TokenKey;
            };

            Get["/refresh_token"] = args =>
            {
                try
                {
                    // The token (expired too) is checked with the stored key; the password is the stored one (the token has none).
                    if (JwtBearerAuthentication.Validate(Context, _employeeService, false) == null)
                        throw new InvalidRequestException("Invalid Authorization, Token no longer valid");

                    // Credentials come from the already validated current user rather than the
                    // request body, so no password is sent again.
                    return GetRequestToken(
                        Context,
                        Context.CurrentUser.GetLoginEmail(), 
                        Context.CurrentUser.GetLoginPassword(),
                        Context.CurrentUser.GetAccountNumber());
                }
                catch (Exception ex)
                {
                    return new Response()
                    {
                        StatusCode = HttpStatusCode.Unauthorized,
                        ReasonPhrase = ex.Message
                    };
                }
            };
        }

        private AuthResponseModel GetRequestToken(NancyContext context, string email, string password, string accountNumber)
        {
            var employee = _employeeService.GetEmployees(Context)
                .FirstOrDefault(x => x.Email.ToLower() == email.ToLower() && x.Credentials.EncryptedPassword == password);

            if (employee == null)
                throw new InvalidRequestException(string.Format("User name or password is incorrect."));

            // Both flags are required here, the same rule validate_token applies.
            if (!employee.MobileEnabled || !employee.Current)
                throw new InvalidRequestException(string.Format("User with the email {0} is not enabled to use the mobile app.", email));

            // The newly saved key is set on the employee before generating the response, so the
            // token is built from the key now stored.
            employee.Credentials.TokenKey = _employeeService.SaveEmployeeTokenKey(employee.Id);
            
            return JwtBearerAuthentication.GenerateAuthResponseForUser(employee, accountNumber);
        }
    }
}
