/*
 * Gets project assignments from /otapi/assignments as a list of ProjectAssignmentModel and carries
 * no fields.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Project;
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Project
{
    [RequestRoute("/otapi/assignments")]
    public class GetProjectAssignmentsDetailsRequest : IGet<List<ProjectAssignmentModel>>
    {
        
    }
}
