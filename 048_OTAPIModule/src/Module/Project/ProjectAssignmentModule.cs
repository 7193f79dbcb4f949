/*
 * Exposes a single read-only route, GET on /otapi/assignments, returning whatever the project
 * assignment service produces for the current NancyContext. Any exception thrown while fetching is
 * reported as a 400 whose reason phrase is the exception message, and no other route is registered
 * here.
 */
using System;
using Nancy;
using OTAPI.Module.Services.Project;

namespace OTAPI.Module.Module.Project
{
    public class ProjectAssignmentModule : NancyModule
    {
        private readonly IProjectAssignmentService _projectAssignmentService;
        public ProjectAssignmentModule(IProjectAssignmentService projectAssignmentService)
            : base("/otapi/assignments")
        {
            _projectAssignmentService = projectAssignmentService;
            #region Get
            Get["/"] = args =>
            {
                try
                {
                    return _projectAssignmentService.GetAssignments(Context);
                }
                catch (System.Exception ex)
                {
                    return new Response
                    {
                        StatusCode = HttpStatusCode.BadRequest,
                        ReasonPhrase = ex.Message,
                    };
                }
            };
            #endregion
        }
    }
}
