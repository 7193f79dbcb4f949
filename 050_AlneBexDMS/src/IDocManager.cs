/*
 * Contract for a company's document manager: folder checks plus document operations.
 */
using System;
using System.Collections.Generic;
using LinqLayer;
using System.IO;

namespace AlneBex.DMS
{
    /// <summary>
    /// Disposable because implementations may hold a data manager that needs disposing.
    /// </summary>
    public interface IDocManager : IDisposable
    {
        bool CanRead { get; }
        bool CanWrite { get; }
        string DriveLabel { get; }
        bool IsDriveMapped { get; }
        bool IsDriveReady { get; }
        string RootPath { get; }

        bool RootPathSet { get; }

        /// <summary>
        /// Call before reading any property; the implementation throws otherwise.
        /// </summary>
        void Initialize(int companyId);
        Document AddNew();
        Document AddNew(FileInfo file);
        void Delete(Document doc);
        Document Get(int id);
        /// <summary>
        /// The filter is applied to tblDocument rows. The result lists the documents that were
        /// loaded.
        /// </summary>
        List<Document> GetDocuments(Func<tblDocument, bool> filter);
        string GetDocManagementPath(int contactId);
        string GetFileTypeDescription(string fileType);
        List<int> GetPrivateIDs(int companyId);
        List<int> GetPrivateIDs();
        void Save();
        void Save(bool moveFile);
        void Save(string oldName, string newName);
        void Save(Document doc);
        void Save(Document doc, DateTime docDate);
        void Save(Document doc, bool moveFile);
        void SaveDocumentDetails(Document document, string oldName, string newName);
        /// <summary>
        /// The unsafe variant's difference from Save(Document) lies in the inner manager.
        /// </summary>
        void SaveUnsafe(Document doc);
        void UpdateArchivalDate(int categoryId, int years, int months);
    }
}
