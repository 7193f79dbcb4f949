/*
 * Gets projects from /otapi/projects as a list of ProjectModel; CompanyId has no placeholder in
 * the route.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Project;
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Project
{
    [RequestRoute("/otapi/projects")]
    public class GetProjectDetailsRequest : IGet<List<ProjectModel>>
    {
        public int CompanyId { get; set; }
    }
}
