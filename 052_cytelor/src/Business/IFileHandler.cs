/*
 * Declares file upload, deletion, listing and download against the portal. Both upload forms
 * return the new portal file id, and progress is reported as a long. The "New" listings exclude
 * files already recorded locally. Every member here is implemented by FileHandler.
 */
using cytelor.Data;
using System;
using System.Collections.Generic;
using System.IO;

namespace cytelor.Business
{
    public interface IFileHandler
    {
        int Upload(IDocument document);
        int Upload(IDocument document, Action<long> progressCallback);
        int Upload(FileInfo file, int contactID, int projectID, Action<long> progressCallback, bool skipEmail);
        void Delete(int portalFileID);
        List<FileObject> Get(IContact contact);
        List<FileObject> GetNew(IContact contact);
        List<FileObject> GetFromCompany();
        List<FileObject> GetNewFromCompany();
        Stream Download(int portalFileID);
    }
}
