/*
 * Reads project status rows for one company by joining each status to its relation rows, the
 * related projects and each project's contact, keeping only rows whose contact is current and
 * belongs to that company. The constructor registers four status columns with the shared
 * optimization profile, and both queries pass that profile to the repository. GetAssignments
 * builds and disposes its own repository, takes the company from the request's current user,
 * applies the request's query options and maps the results to models.
 * GetDeltaAssignmentsFromRepository works on a repository the caller supplies and adds a
 * date-window filter instead of query options.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using AutoMapper;
using LinqLayer;
using Nancy;
using OTAPI.Module.Security.Extensions;
using AlneBex.DAL.Optimizations;
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Project;
using AlneBex.Client.OData;

namespace OTAPI.Module.Services.Project
{
    /// <summary>
    /// Class responsible for project assignments operations
    /// </summary>
    public class ProjectAssignmentService : IProjectAssignmentService
    {
        /// <summary>
        /// Called once per GetAssignments call, so each call gets a fresh repository that the using
        /// block disposes.
        /// </summary>
        private readonly Func<IProjectAssignmentRepository> _projectAssignmentRepositoryFactory;
        private readonly IMappingEngine _mapper;
        private readonly IOptimizationProfile _optimization;

        /// <summary>
        /// Initializes a new instance of the <see cref="ProjectAssignmentService"/> class.
        /// </summary>
        /// <param name="projectAssignmentRepositoryFactory">The project assignment repository factory.</param>
        /// <param name="mapper">The mapping engine.</param>
        /// <param name="optimization">The optimization profile.</param>
        public ProjectAssignmentService(Func<IProjectAssignmentRepository> projectAssignmentRepositoryFactory, IMappingEngine mapper, IOptimizationProfile optimization)
        {
            _projectAssignmentRepositoryFactory = projectAssignmentRepositoryFactory;
            _mapper = mapper;
            _optimization = optimization;

            // The constructor registers these four tblProjectStatus columns on the injected
            // profile, and that profile is then passed to every repo.Get call in this class.
            _optimization.Optimize<tblProjectStatus>(
                p => p.fldStatusID,
                p => p.fldStatusDescriptionID,
                p => p.fldCreatedDate,
                p => p.ModifiedDate
            );
        }

        public IList<ProjectAssignmentModel> GetAssignments(NancyContext context)
        {
            // The using block disposes the repository only after the query has run and the mapping
            // has finished, because both happen inside it.
            using (var repo = _projectAssignmentRepositoryFactory())
            {
                // An inner join yields one row per match, so a status linked to two projects whose
                // contacts are both current in the company comes back twice. A status with no
                // relation row, no project or no contact is dropped. The company id comes from
                // context.CurrentUser, so the query needs an authenticated user.
                return _mapper.Map<IList<ProjectAssignmentModel>>(repo.Get(db => db.tblProjectStatus
                    .Join(
                        db.tblProjectStatusRelations,
                        prjStatus => prjStatus.fldStatusID,
                        prjRelations => prjRelations.fldProjectStatusID,
                        (prjStatus, prjRelations) => new
                        {
                            prjStatus,
                            prjRelations
                        })
                    .Join(
                        db.tblProjects,
                        x => x.prjRelations.fldProjectID,
                        project => project.fldProjectID,
                        (x, project) => new
                        {
                            x.prjStatus, project
                        })
                    .Join(
                        db.tblContacts,
                        x => x.project.fldProjectContactID,
                        contact => contact.fldContactID,
                        (x, contact) => new
                        {
                            x.prjStatus, contact
                        })
                    .Where(x => x.contact.fldCurrent && x.contact.fldCompanyID == context.CurrentUser.GetCompanyId())
                    .Select(s => s.prjStatus),
                    query => query.ApplyQuery(context),
                    _optimization));
            }
        }

        /// <summary>
        /// Gets the project assignments of the company which were updated or created between deltaBeginDelta and deltaEndDate.
        /// </summary>
        /// <param name="projectAssignmentRepository">The project assignment repository.</param>
        /// <param name="deltaBeginDelta">The delta begin time.</param>
        /// <param name="deltaEndDate">The delta end time.</param>
        /// <param name="companyId">The company id.</param>
        /// <returns></returns>
        public IList<ProjectAssignment> GetDeltaAssignmentsFromRepository(IProjectAssignmentRepository projectAssignmentRepository, DateTime deltaBeginDelta, DateTime deltaEndDate, int companyId)
        {
            // The repository belongs to the caller: this method neither creates nor disposes it.
            var repo = projectAssignmentRepository;
            // Both ends of the window are inclusive, and a row qualifies if either its modified
            // date or its created date falls inside it. For a window from day 1 to day 10, a row
            // created on day 0 and modified on day 10 is returned. Passing null skips request
            // query options, and the result is returned as the repository gives it, without
            // AutoMapper.
            return repo.Get(db => db.tblProjectStatus
                .Join(
                    db.tblProjectStatusRelations,
                    prjStatus => prjStatus.fldStatusID,
                    prjRelations => prjRelations.fldProjectStatusID,
                    (prjStatus, prjRelations) => new
                    {
                        prjStatus,
                        prjRelations
                    })
                .Join(
                    db.tblProjects,
                    x => x.prjRelations.fldProjectID,
                    project => project.fldProjectID,
                    (x, project) => new
                    {
                        x.prjStatus,
                        project
                    })
                .Join(
                    db.tblContacts,
                    x => x.project.fldProjectContactID,
                    contact => contact.fldContactID,
                    (x, contact) => new
                    {
                        x.prjStatus,
                        contact
                    })
                .Where(x => x.contact.fldCurrent && x.contact.fldCompanyID == companyId && ((x.prjStatus.ModifiedDate >= deltaBeginDelta && x.prjStatus.ModifiedDate <= deltaEndDate) || (x.prjStatus.fldCreatedDate >= deltaBeginDelta && x.prjStatus.fldCreatedDate <= deltaEndDate)))
                .Select(s => s.prjStatus),
                null,
                 _optimization);
        }
    }
}
