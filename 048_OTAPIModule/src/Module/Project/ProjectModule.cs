/*
 * Provides one read-only route, GET on otapi/projects, which hands the current NancyContext to the
 * project service and returns its result. Any exception is caught and answered with a 400 carrying
 * the exception message.
 */
using System;
using Nancy;
using OTAPI.Module.Services.Project;

namespace OTAPI.Module.Module.Project
{
    public class ProjectModule : NancyModule
    {
        private readonly IProjectService _projectService;
        public ProjectModule(IProjectService projectService)
            : base("otapi/projects")
        {
            _projectService = projectService;
            #region Get
            Get["/"] = args =>
            {
                try
                {
                    return _projectService.GetProjects(Context);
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
