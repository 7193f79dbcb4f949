/*
 * Declares project assignment reads only: a list for a request context, and
 * LinqLayer.ProjectAssignment rows through a caller-supplied repository for a time window and
 * company id.
 */
using Nancy;
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Project;
using System;
using System.Collections.Generic;

namespace OTAPI.Module.Services.Project
{
  public interface IProjectAssignmentService
  {
    IList<ProjectAssignmentModel> GetAssignments(NancyContext context);

    IList<LinqLayer.ProjectAssignment> GetDeltaAssignmentsFromRepository(IProjectAssignmentRepository projectAssignmentRepository, DateTime deltaBeginDelta, DateTime deltaEndDate, int companyId);
  }
}
