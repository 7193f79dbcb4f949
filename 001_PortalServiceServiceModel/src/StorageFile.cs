/*
 * File contracts under /me/files: list and single metadata reads returning FileResponse, a GET for
 * the file content at /stream, a POST to create a record, a DELETE, a PUT that replaces the stored
 * content, and a POST to /new that announces a file from one user to another.
 */
using PortalService.ServiceModel.Interfaces;
using System.Collections.Generic;

namespace PortalService.ServiceModel
{
    #region Requests
    [HttpContract("/me/files", HttpMethods.Get)]
    public class GetFilesRequest : IGet<List<FileResponse>>
    {
    }

    [HttpContract("/me/files/{id}", HttpMethods.Get)]
    public class GetFileRequest : IGet<FileResponse>
    {
        public int id { get; set; }
    }

    [HttpContract("/me/files/{id}/stream", HttpMethods.Get)]
    public class GetFileObjectRequest : IGet
    {
        public int id { get; set; }
    }

    [HttpContract("/me/files", HttpMethods.Post)]
    public class CreateFileRequest : IPost<FileResponse>
    {
        public int user_id { get; set; }
        public string file_name { get; set; }
        public string mime_type { get; set; }
        /// <summary>
        /// The size is an int, so it cannot go above int.MaxValue.
        /// </summary>
        public int size { get; set; }
        /// <summary>
        /// expires is sent on creation, but FileResponse does not include it.
        /// </summary>
        public int expires { get; set; }
        /// <summary>
        /// Non-nullable here, while FileResponse.project_id is int?, so a create always sends a
        /// value, 0 when it is not set.
        /// </summary>
        public int project_id { get; set; }
    }

    [HttpContract("/me/files/new", HttpMethods.Post)]
    public class NewFileSignal : IPost
    {
        public int id { get; set; }
        public int sent_to_id { get; set; }
        public int sent_from_id { get; set; }
        /// <summary>
        /// Carries a name and both user ids, not the file's contents.
        /// </summary>
        public string name { get; set; }
    }

    [HttpContract("/me/files/{id}", HttpMethods.Delete)]
    public class DeleteFileRequest : IDelete
    {
        public int id { get; set; }
    }

    [HttpContract("/me/files({id})/stream", HttpMethods.Put)]
    public class UpdateFileObjectRequest : IPut
    {
        public int id { get; set; }
    }
    #endregion

    #region Response
    public class FileResponse
    {
        public int id { get; set; }
        public int user_id { get; set; }
        public string file_name { get; set; }
        public string mime_type { get; set; }
        public int size { get; set; }
        public int? project_id { get; set; }
        public int created_at { get; set; }
    }
    #endregion
}
