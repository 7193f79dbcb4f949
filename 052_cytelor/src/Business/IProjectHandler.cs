/*
 * Declares project sync with the portal. GetOrAdd accepts a project, a project id or a folder.
 * FileHandler uses GetOrAdd(int).Id as the upload's project_id.
 */
using cytelor.Data;
using System.Collections.Generic;

namespace cytelor.Business
{
    public interface IProjectHandler
    {
        void UpdateOrAdd(IProject project);
        void Delete(IProject project);
        ProjectObject GetOrAdd(IProject project);
        ProjectObject GetOrAdd(int projectID);
        ProjectObject GetOrAdd(IFolder folder);
        List<ProjectObject> GetHeirarchy(int projectID, bool firstRun);

    }
}
