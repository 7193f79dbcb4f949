/*
 * Moves document files between local disk and the portal. Each public upload first resolves the
 * owning contact, and any project, to portal ids through the contact and project handlers. It then
 * strips and converts the file name and passes a lazily opened stream to the private Upload, which
 * creates the file record and then sends the content. Unless skipped, a notification email built
 * from database template data is queued afterwards. The listing methods fetch file records over
 * HTTP and map them to FileObject. The "new" variants then drop files whose id is already stored
 * as a portal id in the local documents table.
 */
using LinqLayer;
using Microsoft.Win32;
using NodaTime;
using cytelor.Data;
using cytelor.Http;
using cytelor.ObjectMapping;
using PortalService.ServiceModel;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace cytelor.Business
{
    /// <summary>
    /// Local form of a portal file record, filled by the mapper from each FileResponse in the
    /// listing methods.
    /// </summary>
    public class FileObject
    {
        public int Id { get; set; }
        public int UserID { get; set; }
        public string FileName { get; set; }
        public string MimeType { get; set; }
        public int Size { get; set; }
        public int? ProjectID { get; set; }
        public Instant CreatedAt { get; set; }
    }

    public class FileHandler : IFileHandler
    {
        public FileHandler(IHttpClient http, IMappingService mapper, IDbService db, IContactHandler contactHandler, IProjectHandler projectHandler)
        {
            this.http = http;
            this.mapper = mapper;
            this.db = db;
            this.contactHandler = contactHandler;
            this.projectHandler = projectHandler;
        }

        public int Upload(IDocument document)
        { 
            // A null callback means the upload runs without progress reporting.
            return Upload(document, null);
        }

        public int Upload(IDocument document, Action<long> progressCallback)
        {
            var fileName = Path.GetFileName(document.PhysicalLocation);
            // '#' is stripped before the encoding pass, so a file named a#b.pdf is uploaded as
            // ab.pdf.
            fileName = fileName.Replace("#", "");
            // The file is opened only when this delegate is called, which happens during the
            // content PUT, not here.
            Func<Stream> stream = () => File.OpenRead(document.PhysicalLocation);
            var safePhrase = RemoveInvalid(fileName);
            var fileSize = (int)new FileInfo(document.PhysicalLocation).Length;
            var contactId = contactHandler.GetOrAdd(document.ContactID).Id;
            // ProjectID is nullable. Null, or any value of 0 or less, sends project 0 without
            // calling the project handler.
            var fileID = Upload(stream, safePhrase, fileSize, contactId, document.ProjectID > 0 ? projectHandler.GetOrAdd(document.ProjectID.Value).Id : 0, progressCallback);
            // The email receives the local contact id and document id, not the portal ids used for
            // the upload.
            AddEmail(document.ContactID, fileID, document.DocumentID);
            return fileID;
        }

        public int Upload(FileInfo file, int contactID, int projectID, Action<long> progressCallback, bool skipEmail)
        {
            var fileName = file.Name;
            fileName = fileName.Replace("#", "");
            Func<Stream> stream = () => File.OpenRead(file.FullName);
            int fileID = Upload(stream, RemoveInvalid(fileName), (int)file.Length, contactHandler.GetOrAdd(contactID).Id, projectID > 0 ? projectHandler.GetOrAdd(projectID).Id : 0, progressCallback);
            if (!skipEmail)
            {
                // The email gets the original name, including any '#', not the converted name sent
                // to the portal.
                AddEmail(contactID, fileID, file.Name);
            }

            return fileID;
        }

        private string RemoveInvalid(string phrase)
        {
            string safePhrase = RemoveAccent(phrase);
            return safePhrase;
        }

        private string RemoveAccent(string txt)
        {
            // The text is encoded with the encoding registered under this name, and the bytes are
            // read back as ASCII. In that step each byte above 127 becomes '?'.
            byte[] bytes = System.Text.Encoding.GetEncoding("Cyrillic").GetBytes(txt);
            return System.Text.Encoding.ASCII.GetString(bytes);
        }

        public void AddEmail(int ContactID, int PortalFileID, string fileName)
        {
            var data = new TemplateData();
            data.Add("file_portal_id", PortalFileID);
            data.Add("document_file_names", new string[] { fileName });
            // The database service builds the email for this contact, keyed by "contact_id", from
            // the template values added above. The result is then queued, not sent here.
            var email = db.BeginWork().GetEmailData(ContactID, "contact_id", TemplateTypes.EU, data);

            EmailHandler.AddToEmailQueue(email);
        }

        public void AddEmail(int ContactID, int PortalFileID, int DocumentID)
        {
            var data = new TemplateData();
            data.Add("file_portal_id", PortalFileID);
            data.Add("document_ids", DocumentID);
            var email = db.BeginWork().GetEmailData(ContactID, "contact_id", TemplateTypes.EU, data);

            EmailHandler.AddToEmailQueue(email);
        }

        public void Delete(int portalFileID)
        {
            http.Delete(new DeleteFileRequest { id = portalFileID });
        }

        public List<FileObject> Get(IContact contact)
        {
            // The user filter goes to the portal as an OData query, so only this contact's files
            // come back. They are returned newest first.
            var response = http.Get(new GetFilesRequest(), new ODataQuery<FileResponse>().Where(x => x.user_id == contact.PortalUserID));
            var fileObjects = response.Select(x => mapper.Map<FileObject>(x));

            return fileObjects.OrderByDescending(x => x.CreatedAt).ToList();
        }

        public List<FileObject> GetNew(IContact contact)
        {
            var fileObjects = Get(contact);

            // Reads document ids paired with their stored portal ids, from local documents joined
            // to contact information for this portal user. Each entry's Value holds the portal id
            // compared below.
            var downloaded = db.Hash<int>("fldDocumentID", "d.PortalID", "tbldocuments as d inner join ContactInformation as ci on d.fldDocumentCompanyID = ci.ContactID", "ci.PortalUserID = " + contact.PortalUserID);

            return fileObjects
                .Where(file => !downloaded.Any(doc => doc.Value == file.Id))
                .ToList();
        }

        public List<FileObject> GetFromCompany()
        {
            // An empty OData query applies no filter. Unlike the other listings, the result is not
            // sorted here.
            var response = http.Get(new GetFilesRequest(), new ODataQuery<FileResponse>());

            var fileObjects = response.Select(x => mapper.Map<FileObject>(x));

            return fileObjects.ToList();
        }

        public List<FileObject> GetNewFromCompany()
        {
            var fileObjects = GetFromCompany();

            // Same lookup as GetNew, but across every contact that has a non-null portal user id.
            var downloaded = db.Hash<int>("fldDocumentID", "d.PortalID", "tbldocuments as d inner join ContactInformation as ci on d.fldDocumentCompanyID = ci.ContactID", "ci.PortalUserID is not NULL ");

            return fileObjects
                .Where(file => !downloaded.Any(doc => doc.Value == file.Id))
                .OrderByDescending(x => x.CreatedAt)
                .ToList();
        }

        public Stream Download(int portalFileID)
        {
            var response = http.Get(new GetFileObjectRequest { id = portalFileID });

            return response.Body;
        }

        private int Upload(Func<Stream> streamProvider, string fileName, int fileSize, int userID, int projectID, Action<long> progressCallback)
        {
            string contentType = null;
            // The MIME type comes from the Windows registry, as the "Content Type" value under the
            // extension's key in classes root. An extension with no key leaves it null.
            using (RegistryKey registryKey = Registry.ClassesRoot.OpenSubKey(Path.GetExtension(fileName)))
            {
                if (registryKey != null) contentType = registryKey.GetValue("Content Type", null) as string;
            }

            // Creating the record first yields the id that the content PUT below is addressed to.
            var response = http.Post(new CreateFileRequest
            {
                file_name = fileName,
                mime_type = contentType,
                project_id = projectID,
                size = fileSize,
                user_id = userID
            });

            // StreamContent gets the stream factory and the progress callback. If this PUT throws,
            // the record created by the POST above is not removed by this method.
            http.Put(new UpdateFileObjectRequest { id = response.id }, new StreamContent(streamProvider, progressCallback));

            return response.id;
        }

        private readonly IHttpClient http;
        private readonly IMappingService mapper;
        private readonly IDbService db;

        private readonly IContactHandler contactHandler;
        private readonly IProjectHandler projectHandler;
    }
}
