using PortalService.ServiceModel.Interfaces;
using System.Collections.Generic;

namespace PortalService.ServiceModel
{
    #region Requests
    [HttpContract("/me/projects", HttpMethods.Get)]
    public class GetProjectsRequest : IGet<List<ProjectResponse>>
    {
    }

    [HttpContract("/me/projects/{id}", HttpMethods.Get)]
    public class GetProjectRequest : IGet<ProjectResponse>
    {
        public int id { get; set; }
    }

    /// <summary>
    /// A folder with its parent's id, to walk up to the root.
    /// </summary>
    [HttpContract("/me/projects/{id}/structure", HttpMethods.Get)]
    public class GetFolderStructure : IGet<ProjectResponse>
    {
        public int id { get; set; }
    }

    [HttpContract("/me/projects", HttpMethods.Post)]
    public class CreateProjectRequest : IPost<ProjectResponse>
    {
        public int user_id { get; set; }
        public string name { get; set; }
        public int parent_id { get; set; }
        public int due_date { get; set; }
        public string phases { get; set; }
        public string status { get; set; }
    }

    /// <summary>
    /// Only the fields that are set are sent.
    /// </summary>
    [HttpContract("/me/projects/{id}", HttpMethods.Patch)]
    public class UpdateProjectRequest : IPatch
    {
        public int id { get; set; }
        public int? user_id { get; set; }
        public string name { get; set; }
        public int? parent_id { get; set; }
        public int? due_date { get; set; }
        public string phases { get; set; }
        public string status { get; set; }
    }

    [HttpContract("/me/projects/{id}", HttpMethods.Delete)]
    public class DeleteProjectRequest : IDelete
    {
        public int id { get; set; }
    }
    #endregion

    #region Response
    public class ProjectResponse
    {
        public int id { get; set; }
        public int user_id { get; set; }
        public string name { get; set; }
        public int? parent_id { get; set; }
        public int root_id { get; set; }
        public int due_date { get; set; }
        public string phases { get; set; }
        public string status { get; set; }
    }
    #endregion
}
