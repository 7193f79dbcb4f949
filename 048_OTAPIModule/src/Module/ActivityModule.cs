/*
 * Serves GET otapi/activity by handing the request context to the activity service and returning
 * its list as the body. Any exception becomes 400 carrying the exception message. A request
 * reaches this handler only after the startup hook's token checks.
 */
using System;
using Nancy;
using OTAPI.Module.Services.Activity;

namespace OTAPI.Module.Module
{
    // Module for retrieving the list of "activities" assigned to the authenticated user
    public class ActivityModule : NancyModule
    {
        private readonly IActivityService _activityService;

        public ActivityModule(IActivityService activityService) : base("otapi/activity")
        {
            _activityService = activityService;
            Get["/"] = args =>
            {
                try
                {
                    return _activityService.GetActivities(Context);
                }
                catch (Exception ex)
                {
                    return new Response {StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message};
                }
            };
        }
    }
}
