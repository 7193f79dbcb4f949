/*
 * Installs two Nancy pipeline hooks at startup, and both act only on paths under /otapi/. The
 * before-request gate lets maintenance, ping, authentication and the pay-now POST through. For any
 * other request it validates the bearer token, loads the employee named in it, and requires a
 * matching token key, mobile access and current status. It returns null to continue or a 401
 * response to stop. The error hook logs exceptions on those paths and answers them itself.
 */
using System;
using System.Linq;
using Common.Logging;
using Nancy;
using Nancy.Bootstrapper;
using OTAPI.Module.Authenticate;
using OTAPI.Module.Security.Extensions;
using OTAPI.Module.Services.Employee;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Employee;

namespace OTAPI.Module.Pipeline
{
    public class ApplicationRequestStartupHook : IApplicationStartup
    {
        private readonly IEmployeeService _employeeService;
        private readonly ILog _logger;

        public ApplicationRequestStartupHook(IEmployeeService employeeService, ILoggerFactoryAdapter loggerFactory)
        {
            _employeeService = employeeService;
            _logger = loggerFactory.GetLogger(GetType());
        }

        public void Initialize(IPipelines pipelines)
        {
            if (pipelines == null)
            {
                const string message = "OT-API Module app startup failed.";
                _logger.Error(message);
                throw new ArgumentNullException(message);
            }

            // The gate is placed at the front of the before-request pipeline; a non-null Response
            // returned here ends the request without reaching a route.
            pipelines.BeforeRequest.AddItemToStartOfPipeline(ctx =>
            {
                _logger.Trace($"[NancyPipeline] [Request] {ctx.Request.Path}");

                // The gate is the module's: other routes of the host (whoami, ...) pass.
                if (!IsModulePath(ctx))
                {
                    return null;
                }

                // Nancy's paths have no trailing slash ("/otapi/active"); the exempt paths below have one.
                var path = ctx.Request.Path.TrimEnd('/') + "/";

                // Allow kill URLs  - MAINTENANCE //
                if (ctx.Request.Path.Contains("/kill/"))
                {
                    return null;
                }

                // pings/auth don't require auth
                if (path == "/otapi/active/" || path.Contains("/authenticate/"))
                {
                    // This comparison is case-sensitive, unlike the pay-now check below, which
                    // lowercases the path first.
                    return null;
                }

                // Exception for pay-now  - APXDataService consumes the Pay Now methods //
                if (path.ToLower() == "/otapi/apx/paynow/" && ctx.Request.Method == "POST")
                {
                    return null;
                }

                // init authentication token
                var authInit = JwtBearerAuthentication.Validate(ctx, _employeeService);
                if (authInit == null)
                {
                    return UnautherizedResponse("Invalid Authorization, API requests must be authenticated");
                }

                // The user is read from the token header again here, independently of
                // ctx.CurrentUser.
                var currentUser = ctx.GetUserIdentityFromJWT();

                // The employees the service returns for this context are searched for the token's
                // user id; if none matches, the request gets 401.
                var employeeModel = _employeeService.GetEmployees(ctx).FirstOrDefault(x=> x.Id == currentUser.UserId);

                // GetTokenKey throws unless CurrentUser is a UserEntity, which sends the request
                // to the error hook. Otherwise, a stored key that differs from the token's key is
                // refused, so replacing the stored key revokes tokens that carry the old one.
                if (employeeModel == null || employeeModel.Credentials.TokenKey != ctx.CurrentUser.GetTokenKey())
                {
                    return UnautherizedResponse("Invalid Authorization, Token no longer valid");
                }

                // only mobile users can get through the pipeline
                if (!employeeModel.MobileEnabled || !employeeModel.Current)
                {
                    // Both flags are required: an employee with mobile access who is no longer
                    // current is refused too.
                    return UnautherizedResponse("Invalid Authorization, User does not have mobile access");
                }
                return null;
            });

            pipelines.OnError.AddItemToEndOfPipeline((ctx, ex) =>
            {
                if (!IsModulePath(ctx))
                {
                    return null;
                }

                _logger.Error($"[NancyPipeline] [Request] {ex.Message} {ctx.Request.Path} : {ex.ToString()}");
                // No response yet: the gate above threw on a missing or unreadable token (the routes catch their own errors).
                return new Response { StatusCode = ctx.Response?.StatusCode ?? HttpStatusCode.Unauthorized, ReasonPhrase = ex.Message };
            });

            _logger.Trace("[NancyPipeline] Initializing Completed");
        }

        private static bool IsModulePath(NancyContext ctx)
        {
            // This is a case-insensitive prefix test, so /OTAPI/calls is gated too, while /otapi
            // alone, without the slash, is not.
            return ctx.Request.Path.StartsWith("/otapi/", StringComparison.OrdinalIgnoreCase);
        }

        private Response UnautherizedResponse(string message)
        {
            _logger.Error($"[NancyPipeline] [Request] {message}");
            return new Response { StatusCode = HttpStatusCode.Unauthorized, ReasonPhrase = message };
        }
    }
}
