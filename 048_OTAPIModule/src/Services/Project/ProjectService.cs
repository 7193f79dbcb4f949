/*
 * Reads projects whose owning contact is a current contact of a given company. There are two
 * paths: one for the signed-in user's company, shaped by the request's query options and mapped to
 * ProjectModel, and one for an explicit company limited to a created or modified date window,
 * returned as unmapped rows. The constructor registers project columns on the optimization
 * profile, and both queries pass that same profile to the repository's Get.
 */
using AutoMapper;
using LinqLayer;
using Nancy;
using OTAPI.Module.Security.Extensions;
using AlneBex.Client.OData;
using AlneBex.DAL.Optimizations;
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Project;
using System;
using System.Collections.Generic;
using System.Data.Linq.SqlClient;
using System.Linq;

namespace OTAPI.Module.Services.Project
{
    public class ProjectService : IProjectService
    {
        private readonly Func<IProjectRepository> _projectRepositoryFactory;
        private readonly IMappingEngine _mapper;
        private readonly IOptimizationProfile _optimization;

        public ProjectService(
            Func<IProjectRepository> projectRepositoryFactory,
            IMappingEngine mapper,
            IOptimizationProfile optimization)
        {
            _projectRepositoryFactory = projectRepositoryFactory;
            _mapper = mapper;
            _optimization = optimization;

            // Runs once per service instance; the same profile object is then handed to every Get
            // call in this class.
            _optimization.Optimize<LinqLayer.tblProject>(
                x => x.fldProjectID,
                x => x.fldProjectContactID,
                x => x.fldProjectDescriptionID,
                x => x.fldCreatedDate,
                x => x.fldModifiedDate);
        }

        public IList<ProjectModel> GetProjects(NancyContext context)
        {
            // A new repository comes from the factory on each call, and mapping happens inside the
            // using block, before the repository is disposed.
            using (var projectRepository = _projectRepositoryFactory())
            {
                // A project is kept only when some contact row matches its contact ID, is marked
                // current and belongs to the company read from the current user;
                // ApplyQuery(context) then applies the request's query options.
                return _mapper.Map<IList<ProjectModel>>(projectRepository.Get(
               x => x.tblProjects.Where(y =>
                    x.tblContacts.Any(z => z.fldContactID.Equals((int)y.fldProjectContactID) && z.fldCurrent == true &&
                        z.fldCompanyID.Equals(context.CurrentUser.GetCompanyId()))),
               query => query.ApplyQuery(context),
               _optimization));
            }            
        }

        public IList<LinqLayer.Project> GetDeltaProjectsFromRepository(IProjectRepository projectRepository, DateTime deltaBeginDelta, DateTime deltaEndDate, int companyId)
        {

            // The caller supplies and owns this repository, so it is not disposed here. Both
            // window bounds are inclusive, and either date can qualify a project: one created
            // before deltaBeginDelta but modified inside the window is still returned.
            var dbResults = projectRepository.Get(
               x => x.tblProjects.Where(y =>
                   (y.fldModifiedDate >= deltaBeginDelta && y.fldModifiedDate <= deltaEndDate) || (y.fldCreatedDate >= deltaBeginDelta && y.fldCreatedDate <= deltaEndDate))
                   .Where(y=>
                   x.tblContacts.Any(z => z.fldContactID.Equals(y.fldProjectContactID) && z.fldCurrent == true &&
                       z.fldCompanyID.Equals(companyId))),
              optimization: _optimization);
            return dbResults;
        }
    }
}
