/*
 * Declares project reads only: a ProjectModel list for a request context, and LinqLayer.Project
 * rows through a caller-supplied IProjectRepository for a time window and company id.
 */
using Nancy;
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Project;
using System;
using System.Collections.Generic;

namespace OTAPI.Module.Services.Project
{
  public interface IProjectService
  {
    IList<ProjectModel> GetProjects(NancyContext context);

    IList<LinqLayer.Project> GetDeltaProjectsFromRepository(IProjectRepository projectRepository, DateTime deltaBeginTime, DateTime deltaEndtTime, int companyId);
  }
}
