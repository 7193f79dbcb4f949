/*
 * Serves one company's documents by forwarding each operation to a LinqLayer DocumentManager. It
 * also checks that company's document folder. The folder path is read from tblMyCompanyInfo. The
 * drive label is taken from that path and used to test whether the drive is present and ready.
 * Read access is checked through the folder's ACL, and write access by creating a test file. Once
 * a lookup finds a path or a check passes, the result is cached in a field. A false result is
 * tested again on the next read. Initialize must run before any property is read, but the
 * forwarding methods do not check it.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.AccessControl;
using System.Security.Principal;
using LinqLayer;

namespace AlneBex.DMS
{
    /// <summary>
    /// Each instance is bound to one company id through Initialize.
    /// </summary>
    public class DocManager : IDocManager
    {
        #region Fields

        private bool canRead;
        private bool canWrite;
        private int companyId;
        private DocumentManager documentManager;
        private bool initialized;
        private bool isDriveMapped;
        private bool isDriveReady;
        /// <summary>
        /// Name of the file that CanWrite creates and deletes in the root folder.
        /// </summary>
        private const string OMXTestFileName = "OMXtemp.txt";

        #endregion

        #region Properties

        public bool CanRead
        {
            get
            {
                CheckInitialized();

                // Only true is cached, so a denied folder is checked again on each read.
                if (canRead)
                    return canRead;

                DirectorySecurity security;
                try
                {
                    security = Directory.GetAccessControl(RootPath);
                }
                catch (PlatformNotSupportedException)
                {
                    // No ACLs here (Mono): the folder is readable when its entries can be listed.
                    Directory.EnumerateFileSystemEntries(RootPath).Any();
                    // This path returns true once the listing call succeeds. If the listing fails,
                    // its exception reaches the caller.
                    canRead = true;
                    return canRead;
                }
                AuthorizationRuleCollection acl = security.GetAccessRules(true, true, typeof(SecurityIdentifier));

                // Any Allow rule that includes every Read bit sets the flag, whatever identity it
                // applies to. Deny rules are not examined.
                foreach (FileSystemAccessRule ace in acl)
                {
                    if ((ace.FileSystemRights & FileSystemRights.Read) == FileSystemRights.Read /*check if allowed*/
                        && ace.AccessControlType == AccessControlType.Allow /*only allow*/)
                        canRead = true;
                }

                return canRead;
            }
        }

        public bool CanWrite
        {
            get
            {
                CheckInitialized();

                if (canWrite)
                    return canWrite;

                // Check write access by trying to create a temp file on the server
                string path = Path.Combine(RootPath, OMXTestFileName);

                // An existing file with this name is overwritten and then deleted.
                try
                {
                    // Create a test file
                    File.Create(path).Close();

                    // Delete the test file
                    File.Delete(path);
                }
                catch (Exception ex)
                {
                    // A failure is thrown to the caller rather than returned as false.
                    canWrite = false;
                    throw ex;
                }

                canWrite = true;
                return canWrite;
            }
        }

        private string driveLabel = string.Empty;

        public string DriveLabel
        {
            get
            {
                CheckInitialized();

                // This should only need to be checked once
                if (driveLabel != string.Empty)
                    return driveLabel;

                // For example, a root path of "d:\docs\acme" gives "D:\", which matches DriveInfo
                // names in that form.
                driveLabel = Path.GetPathRoot(RootPath).ToUpper();
                return driveLabel;
            }
        }

        public bool IsDriveMapped
        {
            get
            {
                CheckInitialized();

                if (isDriveMapped)
                    return isDriveMapped;

                // Relies on DriveLabel having the same upper-case, trailing-separator form as
                // DriveInfo.Name.
                isDriveMapped = DriveInfo.GetDrives().Any(drive => drive.Name.ToUpper() == DriveLabel);
                return isDriveMapped;
            }
        }

        public bool IsDriveReady
        {
            get
            {
                CheckInitialized();

                if (isDriveReady)
                    return isDriveReady;

                // A label with no matching drive gives false instead of throwing.
                isDriveReady = DriveInfo.GetDrives().FirstOrDefault(drive => drive.Name.ToUpper() == DriveLabel)?.IsReady ??
                               false;
                return isDriveReady;
            }
        }

        private string rootPath = string.Empty;

        public string RootPath
        {
            get
            {
                CheckInitialized();

                // An empty path, from an empty lookup or a failed one, is looked up again on the
                // next read.
                if (rootPath != string.Empty)
                    return rootPath;

                try
                {
                    // The lookup is filtered by the company id set in Initialize. A result that is
                    // not a string becomes null.
                    object otRootPath = Utility.DLookup("fldDocumentManageFoldersPath", "tblMyCompanyInfo",
                        $"fldCompanyID = {companyId}");
                    rootPath = otRootPath as string;
                }
                catch
                {
                    // Any lookup error is swallowed, and the path is reported as empty.
                    rootPath = string.Empty;
                }

                return rootPath;
            }
        }

        /// <summary>
        /// False for a null, empty or whitespace path. Reading it runs the RootPath lookup.
        /// </summary>
        public bool RootPathSet => !string.IsNullOrWhiteSpace(RootPath);

        #endregion

        #region Constructor

        public DocManager()
        {
            // The inner manager is created with -1 here. Initialize's company id is never passed
            // to it.
            documentManager = new DocumentManager(-1);
        }

        #endregion

        #region Manager methods

        public Document AddNew()
        {
            return documentManager.AddNew();
        }


        public Document AddNew(FileInfo file)
        {
            return documentManager.AddNew(file);
        }

        public void Delete(Document doc)
        {
            documentManager.Delete(doc);
        }

        public Document Get(int id)
        {
            // Get is reached through the IRefreshableList<Document> interface that DocumentManager
            // implements.
            return ((IRefreshableList<Document>) documentManager).Get(id);
        }

        public List<Document> GetDocuments(Func<tblDocument, bool> filter)
        {
            // The inner manager is reloaded with the filter, and a snapshot list of the loaded
            // documents is returned.
            documentManager.Load(filter);
            return documentManager.ToList();
        }

        public string GetDocManagementPath(int contactId)
        {
            return documentManager.GetDocManagementPath(contactId);
        }

        public string GetFileTypeDescription(string fileType)
        {
            // A static call that uses no state from this instance.
            return DocumentManager.GetFileTypeDescription(fileType);
        }

        public List<int> GetPrivateIDs(int companyId)
        {
            return documentManager.GetPrivateIDs(companyId);
        }

        public List<int> GetPrivateIDs()
        {
            return documentManager.GetPrivateIDs();
        }

        /// <summary>
        /// Only stores the id and unlocks the properties. Paths and flags cached earlier are kept.
        /// The factory calls this right after creating an instance.
        /// </summary>
        public void Initialize(int companyId)
        {
            this.companyId = companyId;
            initialized = true;
        }

        public void Save()
        {
            documentManager.Save();
        }

        public void Save(bool moveFile)
        {
            documentManager.Save(moveFile);
        }

        public void Save(string oldName, string newName)
        {
            documentManager.Save(oldName, newName);
        }

        public void Save(Document doc)
        {
            documentManager.Save(doc);
        }

        public void Save(Document doc, DateTime docDate)
        {
            documentManager.Save(doc, docDate);
        }

        public void Save(Document doc, bool moveFile)
        {
            documentManager.Save(doc, moveFile);
        }

        public void SaveDocumentDetails(Document document, string oldName, string newName)
        {
            documentManager.SaveDocumentDetails(document, oldName, newName);
        }


        public void SaveUnsafe(Document doc)
        {
            documentManager.SaveUnsafe(doc);
        }

        public void UpdateArchivalDate(int categoryId, int years, int months)
        {
            documentManager.UpdateArchivalDate(categoryId, years, months);
        }

        #endregion

        #region Helper methods

        /// <summary>
        /// Guards every property getter. It throws InvalidOperationException if Initialize has not
        /// been called.
        /// </summary>
        private void CheckInitialized()
        {
            if (!initialized)
                throw new InvalidOperationException("The DocManager must be initialized first");
        }

        #region Implementation of IDisposable

        public void Dispose()
        {
            try
            {
                // Any exception thrown while disposing the inner manager is swallowed.
                documentManager?.Dispose();
            }
            catch
            {
            }
        }

        #endregion

        #endregion
    }
}
