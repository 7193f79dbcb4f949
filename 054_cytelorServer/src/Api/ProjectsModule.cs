/*
 * Exposes project listings to staff only: all projects, or the projects for one contact id. Both
 * routes call public methods that open a work scope and return 403 Forbidden unless the caller is
 * authorized staff. Otherwise they map each project to a ProjectResource and pass the result
 * through the scope's Query.Apply.
 */
using LinqLayer;
using Nancy;
using Nancy.ModelBinding;
using cytelor.ObjectMapping;
using cytelor.Server.Infrastructure;
using cytelor.Server.Model;
using System.Linq;

namespace cytelor.Server.Api
{
    public class ProjectsModule : NancyModule
    {
        private readonly INancyUtility util;

        private readonly IMappingService mapper;

        public ProjectsModule(INancyUtility util, IMappingService mapper)
        {
            this.util = util;
            this.mapper = mapper;

            // The {id:int} constraint means that only integer ids reach GetProjectsByContact.
            Get["/contacts/{id:int}/projects"] = c => GetProjectsByContact(c.id);
            Get["/projects"] = _ => GetProjects();
        }

        public object GetProjectsByContact(int id)
        {
            using (var wkn = util.BeginWork(Context))
            {
                if (!wkn.IsAuthorizedStaff)
                    return HttpStatusCode.Forbidden;

                var projects = wkn.Db.GetProjects(id).Select(x => mapper.Map<ProjectResource>(x));
                return wkn.Query.Apply(projects.AsQueryable());
            }
        }

        public object GetProjects()
        {
            using (var wkn = util.BeginWork(Context))
            {
                if (!wkn.IsAuthorizedStaff)
                    return HttpStatusCode.Forbidden;

                // Only rows with fldProjectID greater than zero are selected, and ToList builds
                // the mapped list before Query.Apply is given it.
                var projects = wkn.Db.GetProjects(x => x.tblProjects.Where(y => y.fldProjectID > 0)).Select(x => mapper.Map<ProjectResource>(x)).ToList();
                return wkn.Query.Apply(projects.AsQueryable());
            }
        }
    }
}
