/*
 * Keeps local projects and folders in step with a remote portal's project tree, using the database
 * unit of work for local lookups and the HTTP client for portal calls. Each create or update first
 * resolves the owning contact to a portal user through the contact handler, then reads that user's
 * portal projects to find a root entry (the one whose id equals the contact's PortalID) and a year
 * folder beneath it. Phases and current status are read from lookup tables by SQL before being
 * sent. GetHeirarchy walks parent links upward and collects results in a list field that persists
 * between calls.
 */
namespace cytelor.Business
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Net;
    using Data;
    using Http;
    using ObjectMapping;
    using PortalService.ServiceModel;
    public class ProjectHandler : IProjectHandler
    {
        private readonly IDbService db;

        private readonly IContactHandler contactHandler;

        private readonly IMappingService mapper;

        /// <summary>
        /// Shared result list for GetHeirarchy; it is replaced only when a call passes firstRun as
        /// true, so calls with false append to whatever an earlier walk left.
        /// </summary>
        private List<ProjectObject> Heirarchy = new System.Collections.Generic.List<ProjectObject>();

        private readonly IHttpClient http;

        public ProjectHandler(IHttpClient http, IDbService db, IContactHandler contactHandler, IMappingService mapper)
        {
            this.http = http;

            this.db = db;
            this.contactHandler = contactHandler;
            this.mapper = mapper;
        }

        #region AddProject, UpdateProject
        public void UpdateOrAdd(IProject project)
        {
            // A PortalID of 0 means the project has never been created on the portal, so there is
            // nothing to patch.
            if (project.PortalID == 0) {
                Add(project);
                return;
            }

            try {
                using (var work = db.BeginWork()) {
                    var contact = work.GetContact(project.ContactID);

                    if (contact == null)
                        throw new InvalidOperationException(string.Format("Contact [ID={0}] does not exist.", project.ContactID));

                    var user = contactHandler.GetOrAdd(contact);

                    http.Patch(new UpdateProjectRequest
                    {
                        id = project.PortalID,
                        due_date = project.DueDateManage == null ? 0 : project.DueDateManage.Value.ToInstant().ToUnixTimestamp(),
                        name = project.DisplayAsNoYear,
                        phases = GetPhases(project),
                        status = GetCurrentStatus(project),
                        user_id = user.Id
                    });
                }
            }
            catch (HttpException ex) {
                // A 404 means the stored PortalID no longer exists on the portal, so the project
                // is created again; every other HTTP error propagates.
                if (ex.StatusCode == HttpStatusCode.NotFound)
                    Add(project);
                else
                    throw;
            }
        }

        public ProjectObject GetOrAdd(IProject project)
        {
            ProjectObject projectObject = null;

            // Only a positive PortalID is fetched; a zero or negative one, or a fetch that maps to
            // null, falls through to creating the project.
            if (project.PortalID > 0)
                projectObject = mapper.Map<ProjectObject>(http.Get(new GetProjectRequest { id = project.PortalID }));

            if (projectObject == null)
                projectObject = Add(project);

            return projectObject;
        }

        public List<ProjectObject> GetHeirarchy(int projectID, bool firstRun)
        {

            // The starting project is added first and each parent after it, so the list runs from
            // the requested item up towards the root.
            if (firstRun)
                Heirarchy = new List<ProjectObject>();

            ProjectObject projectObject = null;

            if (projectID > 0)
            {
                try
                {
                    // A failed fetch or mapping leaves projectObject null, which ends the walk and
                    // returns what was collected so far.
                    projectObject = mapper.Map<ProjectObject>(http.Get(new GetFolderStructure { id = projectID }));
                    Heirarchy.Add(projectObject);
                }
                catch
                {
                }

            }


            // Recursion continues while the parent id is positive; a ParentId of 0 marks the top
            // of the tree.
            if (projectObject != null && projectObject.ParentId > 0)
                return GetHeirarchy(projectObject.ParentId, false);
            else
                return Heirarchy;


        }

        public ProjectObject GetOrAdd(IFolder folder)
        {
            int user_id = 0;
            IContact c;
            UserObject u;
            using (var work = db.BeginWork()) {
                c = work.GetContact(folder.user_id);
                u = this.contactHandler.GetOrAdd(c);
                user_id = u.Id;
            }

            ProjectObject projectObject = null;

            // When the contact does not resolve to a positive portal user id, no lookup or
            // creation happens and null is returned.
            if (user_id > 0 ) { 
            var collection = http.Get(new GetProjectsRequest(), new ODataQuery<ProjectResponse>().Where(x => x.user_id == user_id));

            var p = collection.Where(x => x.id == folder.parent_id).FirstOrDefault();

            // Matches an existing folder by name and parent, treating a null portal parent_id as 0
            // so that top-level folders compare equal to a parent_id of 0.
            var y = collection.Where(x => x.name == folder.name && (x.parent_id.HasValue ? x.parent_id : 0) == folder.parent_id).FirstOrDefault();

            projectObject = y == null ? null : mapper.Map<ProjectObject>(y);

            if (projectObject == null)
                projectObject = Add(folder);
            }

            return projectObject;
        }

        public ProjectObject GetOrAdd(int projectID)
        {
            using (var work = db.BeginWork())
            {
                // The flag starts true and is cleared either by a local database hit or by a
                // portal query that returns the id; if neither happens, an exception is thrown.
                var throwIfNotFound = true;
                var p = work.GetProject(projectID);

                if (p != null)
                    throwIfNotFound = false;

                ProjectObject projectObject = null;
                
                // A project found locally goes through GetOrAdd(IProject), which can create it on
                // the portal and write the new PortalID onto p.
                if (!throwIfNotFound)
                    projectObject = GetOrAdd(p);

                else { 

                    var response = http.Get(new GetProjectsRequest(), new ODataQuery<ProjectResponse>().Where(x => x.id == projectID)).FirstOrDefault();
                    if (response != null)
                    {
                        projectObject =  mapper.Map<ProjectObject>(response);
                        throwIfNotFound = false;
                    }
                }

                if (throwIfNotFound)
                    throw new InvalidOperationException(string.Format("Project [ID={0}] does not exist.", projectID));
                
                // p was loaded through this unit of work, so this save runs after any PortalID
                // written onto it by the creation path.
                work.SaveChanges();
                return projectObject;
            }
        }

        private ProjectObject Add(IFolder folder)
        {
            using (var work = db.BeginWork())
            {
                var contact = work.GetContact(folder.user_id);
                var user = contactHandler.GetOrAdd(contact);

                var projects = http.Get(new GetProjectsRequest(), new ODataQuery<ProjectResponse>().Where(x => x.user_id == user.Id));

                // Despite its name, this finds the user's root portal entry, whose id equals the
                // contact's PortalID, not a year folder.
                var year = projects.Where(x => x.id == contact.PortalID).FirstOrDefault();

                var response = http.Post(new CreateProjectRequest
                {
                    due_date = folder.due_date,
                    name = folder.name,
                    parent_id =folder.parent_id == 0? (year == null ? 0 : year.id) : folder.parent_id,
                    phases = folder.phases,
                    status = folder.status,
                    user_id = user.Id
                });

                return mapper.Map<ProjectObject>(response);
            }

        }

        private ProjectObject Add(IProject project)
        {
            using (var work = db.BeginWork())
            {
                var contact = work.GetContact(project.ContactID);

                if (contact == null)
                    throw new InvalidOperationException(string.Format("Contact [ID={0}] does not exist.", project.ContactID));

                var user = contactHandler.GetOrAdd(contact);

                var projects = http.Get(new GetProjectsRequest(), new ODataQuery<ProjectResponse>().Where(x => x.user_id == user.Id));

                var root = projects.Where(x => x.id == contact.PortalID).FirstOrDefault();
                // Without a root entry, any project of the user whose name equals the year is
                // accepted, whatever its parent.
                var year = projects.Where(x => x.name == project.Year.ToString() && (root == null || x.parent_id == root.id)).FirstOrDefault();

                // The year folder is created on demand under the root (or at top level), so the
                // project below always has a parent.
                if (year == null)
                {
                    year = http.Post(new CreateProjectRequest
                    {
                        name = project.Year.ToString(),
                        parent_id = root != null ? root.id : 0,
                        user_id = user.Id
                    });
                }

                var response = http.Post(new CreateProjectRequest
                {
                    due_date = project.DueDateManage == null ? 0 : project.DueDateManage.Value.ToInstant().ToUnixTimestamp(),
                    name = project.DisplayAsNoYear,
                    parent_id = year.id,
                    phases = GetPhases(project),
                    status = GetCurrentStatus(project),
                    user_id = user.Id
                });

                // Writing back the new portal id is what lets later UpdateOrAdd calls take the
                // patch path instead of creating again.
                project.PortalID = response.id;
                return mapper.Map<ProjectObject>(response);
            }
        }

        public void Delete(IProject project)
        {
            http.Delete(new DeleteProjectRequest { id = project.PortalID });
        }
        #endregion

        #region Utilities
        private string GetPhases(IProject project)
        {
            // Collects the status descriptions linked to the project's description, leaving out
            // 'unprocessed' and any not flagged for portal viewing, ordered by the relationship
            // sort order.
            var sql = @"
                select
                    s.fldProjectStatusDesc
                from valTblProjectStatuses s
                inner join tblProjectDescriptionStatusRelationships r on r.fldProjectStatusID = s.fldProjectStatusDescID
                where r.fldProjectDescriptionID = {0} and s.fldProjectStatusDesc <> 'unprocessed' and s.AllowViewOnPortal = 1
                order by r.fldSortOrder
            ";
            // The description id is inserted directly into the SQL text through string.Format's
            // {0} placeholder.
            sql = string.Format(sql, project.DescriptionID);

            return db.Run(sql, x =>
            {
                var list = new List<string>();
                using (var reader = x.ExecuteReader())
                {
                    while (reader.Read())
                        list.Add((string)reader[0]);
                }

                // Yields a comma-separated list such as "a,b,c"; with no matching rows string.Join
                // returns an empty string.
                return string.Join(",", list);
            });
        }

        private string GetCurrentStatus(IProject project)
        {
            // Looks up the description text for the project's current status id in the statuses
            // table.
            return db.Lookup<string>("fldProjectStatusDesc", "valTblProjectStatuses", "fldProjectStatusDescID = " + project.CurrentStatusID);
        }
        #endregion
    }
}
