/*
 * Checks that the document manager is usable for an employee's company, and files Exchange emails
 * into it as .eml documents. CheckDMSAccess works in a fixed order: it initializes the manager for
 * the company, then tests the root path, read access and write access, and stops at the first
 * failure with a message for the user. GetOTDocuments builds a per-contact dictionary of existing
 * .eml and .msg documents. CreateNewOTDocument adds to that same dictionary after each save, so
 * the caller's copy stays current. The email's MIME bytes are written to disk by
 * SaveEWSEmailAsEMLOnDisk before the document record is saved.
 */
using Common.Logging;
using AlneBex.DMS;
using AlroLor.Module.Models;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Principal;
using LinqLayer;

namespace AlroLor.Module.Services
{
    /// <summary>
    /// Document service
    /// </summary>
    public class DocumentService : IDocumentService
    {
        private readonly ILog _logger;
        /// <summary>
        /// CheckDMSAccess calls Initialize with the company ID on this manager before reading
        /// RootPathSet, CanRead and CanWrite from it.
        /// </summary>
        private readonly IDocManager _docManager;

        public DocumentService(ILoggerFactoryAdapter loggerFactory, IDocManager docManager)
        {
            _logger = loggerFactory.GetLogger(GetType());
            _docManager = docManager;
        }

        /// <summary>
        /// Checks if DMS READ/WRITE permissions be set
        /// </summary>
        /// <returns>true if permissions are set for the company else returns false</returns>
        public bool CheckDMSAccess(EmployeeModel employee, ref string errorMessage)
        {
            // Stays empty if the identity lookup below throws. That failure is only logged, and
            // the empty name then shows up in the read and write access messages.
            string serviceAccount = string.Empty;

            // Get service account
            try
            {
                serviceAccount = WindowsIdentity.GetCurrent().Name;
                _logger.Trace($"[Document Service] Service account is: {serviceAccount}");
            }
            catch (Exception ex)
            {
                _logger.Debug($"[Document Service] Failed to get service account.", ex);
            }

            //Initialize DMS
            try
            {
                // Initialization must come before every property check below. If it throws, the
                // method returns false without testing the path or the permissions.
                _docManager.Initialize(employee.CompanyID);
                _logger.Trace($"[Document Service] Intializing document manager.");
            }
            catch (Exception ex)
            {
                _logger.Debug($"[Document Service] Failed to initialize the document service manager for company with id = {employee.CompanyID}.", ex);
                errorMessage = $"Failed to initialize the document service manager. Please contact PelriNor support.";
                return false;
            }

            try
            {
                // Each check has its own try, so the message can name the step that failed. A
                // false value and a thrown exception both end the method with false, but with
                // different wording.
                bool CheckRootpathSet = _docManager.RootPathSet;
                _logger.Trace($"[Document Service] Value of RootPathSet is: {CheckRootpathSet}");
                if (!CheckRootpathSet)
                {
                    errorMessage = $"The DMS path is not set.{OMXUtility.Newline}Please make sure the DMS is configured for the company with ID = {employee.CompanyID}{OMXUtility.Newline}or the email sync will not run.";
                    return false;
                }
            }
            catch (Exception ex)
            {
                _logger.Debug($"[Document Service] Failed to check if the DMS path is set.", ex);
                errorMessage = $"Failed to check if the DMS path is set.{OMXUtility.Newline}Please make sure the DMS is configured for the company with ID = {employee.CompanyID}{OMXUtility.Newline}or the email sync will not run.";
                return false;
            }

            // Need to check to see if the value is set
            try
            {
                bool isReadSet = _docManager.CanRead;
                _logger.Trace($"[Document Service] Value of CanRead is: {isReadSet}");
                if (!isReadSet)
                {
                    errorMessage = $"IXTEVEX does not have read access.{OMXUtility.Newline}Please ensure the service account, {serviceAccount}, has read access to the DMS path{OMXUtility.Newline}or the email sync will not run.";
                    return false;
                }
            }
            catch (Exception ex)
            {
                _logger.Debug($"[Document Service] Failed to check DMS read access.", ex);
                errorMessage = $"Failed to check if IXTEVEX has read access to the DMS.{OMXUtility.Newline}";
                // This is a text match on the exception message. When the message contains this
                // phrase, the user is told to check the mapping of the DMS path for the service
                // account instead of read permission. The write check below repeats the same test.
                if (ex.Message.Contains("Method failed with unexpected error code 3"))
                {
                    errorMessage += $"IXTEVEX was unable to find the location of the DMS.{OMXUtility.Newline}Please ensure that the service account, {serviceAccount}, has the DMS path properly mapped{OMXUtility.Newline}or the email sync will not run.";
                }
                else
                {
                    errorMessage += $"Please ensure the service account, {serviceAccount}, has read access to the DMS path{OMXUtility.Newline}or the email sync will not run.";
                }
                return false;
            }

            //Need to check to see if the value is set
            try
            {
                var isWriteSet = _docManager.CanWrite;
                _logger.Trace($"[Document Service] Value of CanWrite is: {isWriteSet}");
                if (!isWriteSet)
                {
                    errorMessage = $"IXTEVEX does not have write access.{OMXUtility.Newline}Please ensure the service account, {serviceAccount}, has write access to the DMS path{OMXUtility.Newline}or the email sync will not run.";
                    return false;
                }
            }
            catch (Exception ex)
            {
                _logger.Debug($"[Document Service] Failed to check DMS write access.", ex);
                errorMessage = $"Failed to check if IXTEVEX has write access to the DMS.{OMXUtility.Newline}";
                if (ex.Message.Contains("Method failed with unexpected error code 3"))
                {
                    errorMessage += $"IXTEVEX was unable to find the location of the DMS.{OMXUtility.Newline}Please ensure that the service account, {serviceAccount}, has the DMS path properly mapped{OMXUtility.Newline}or the email sync will not run.";
                }
                else
                {
                    errorMessage += $"Please ensure the service account, {serviceAccount}, has write access to the DMS path{OMXUtility.Newline}or the email sync will not run.";
                }
                return false;
            }
            // Reached only when every check passes. In that case errorMessage keeps whatever value
            // the caller passed in.
            return true;
        }

        /// <summary>
        /// Retrieves a dictionary of Contact ID to .eml/.msg files in OT.
        /// </summary>
        /// <returns>Dictionary(contactId: List of documents)</returns>
        public Dictionary<int, List<Document>> GetOTDocuments()
        {
            _logger.Trace($"[Document Service] Getting all OT emails by contact ID.");

            //valid extension for OT .eml and .msg files
            string[] validExt = new string[] { ".eml", ".msg" };

            // Contains uses the default string comparison, which is exact and case-sensitive, so
            // ".EML" does not match. Documents are grouped by ContactID. For example, an .eml, a
            // .msg and a .pdf for contact 7 give {7: [the .eml, the .msg]}, and contacts with no
            // matching documents get no key.
            return _docManager.GetDocuments(x => validExt.Contains(x.fldDocumentFileExtension))
                    .GroupBy(x => x.ContactID)
                    .ToDictionary(x => x.Key, x => x.ToList());
        }

        /// <summary>
        /// Returns true only once the document has been saved and recorded in otDocuments. A failed
        /// MIME write, or any exception, gives false; exceptions are logged and not rethrown.
        /// </summary>
        public bool CreateNewOTDocument(int contactID, EWSEmailModel mail, string tempFolder, EmployeeModel employee, bool exported, Dictionary<int, List<Document>> otDocuments)
        {
            bool success = false;
            try
            {
                _logger.Trace($"[OMX] [Document Service] Creating new OT doc.");
                Document doc = _docManager.AddNew();
                doc.ContactID = contactID;
                doc.FileExtension = ".eml";
                // The name is the subject after Truncate(50) and ToValidFileName, followed by the
                // .eml extension set just above.
                doc.FileName = $"{mail.Subject.Truncate(50).ToValidFileName()}{doc.FileExtension}";
                // The full path is tempMailPath, then tempFolder, then the file name. The MIME
                // bytes are written here when exported is false.
                doc.DocumentPath = Path.Combine(OMXUtility.tempMailPath, tempFolder, doc.FileName);
                doc.EmployeeID = employee.EmployeeID;
                doc.Note = mail.Subject;
                doc.Year = mail.DateTimeSent.Year;
                doc.FileType = "Exchange Mail Item";
                // Outgoing mail is given ExchangeSentDocumentCategory and incoming mail
                // ExchangeInboxDocumentCategory.
                doc.FileTypeID = mail.Outgoing ? employee.ExchangeSentDocumentCategory : employee.ExchangeInboxDocumentCategory;
                doc.HasAttachment = mail.HasAttachments;

                // When exported is true the disk write is skipped and only the record is saved.
                // When it is false, a failed write returns before Save is called.
                if (!exported)
                {
                    if (SaveEWSEmailAsEMLOnDisk(mail, doc.DocumentPath))
                    {
                        exported = true;
                    }
                    else
                    {
                        success = false;
                        return success;
                    }
                }

                // The sent time is passed to Save along with the document; the Year set above also
                // comes from it.
                _docManager.Save(doc, mail.DateTimeSent);
                _logger.Trace($"[OMX] [Document Service] Imported email with subject:{doc.FileName} and ID: {doc.DocumentID} to contact ID: {doc.ContactID}");

                //Keep track of the local list of documents
                if (!otDocuments.ContainsKey(contactID))
                {
                    // otDocuments is the caller's dictionary, changed in place so later lookups by
                    // the caller see the new document.
                    otDocuments.Add(contactID, new List<Document>());
                }
                // The Contains check keeps the same Document from being listed twice for a
                // contact. It relies on Document's own equality.
                if (!otDocuments[contactID].Contains(doc))
                {
                    otDocuments[contactID].Add(doc);
                }
                success = true;
            }
            catch (Exception ex)
            {
                _logger.Debug($"[Document Service] Failed to save EWS email with subject: {mail.Subject}.", ex);
            }
            return success;
        }

        private bool SaveEWSEmailAsEMLOnDisk(EWSEmailModel ewsEmail, string documentPath)
        {
            bool success = false;
            _logger.Trace($"[OMX] [Document Service] Trying to save new OT doc to the DMS location.");

            try
            {
                OMXUtility.CreateDirectory(Path.GetDirectoryName(documentPath));
                // FileMode.Create replaces any file already at this path, so writing to an
                // existing name overwrites it instead of failing.
                using (FileStream fs = new FileStream(documentPath, FileMode.Create, FileAccess.Write))
                {
                    // Writes the whole MIME content byte array as the body of the .eml file.
                    fs.Write(ewsEmail.MimeContent.Content, 0, ewsEmail.MimeContent.Content.Length);
                }
                _logger.Trace($"[OMX] [Document Service] Saved new OT doc to the DMS location.");
                success = true;
            }
            catch (Exception ex)
            {
                // Any failure here, including in directory creation, is logged and returned as
                // false. CreateNewOTDocument then returns without saving the document.
                _logger.Debug($"[OMX] [Document Service] Failed to save email with subject {ewsEmail.Subject} to location {documentPath}", ex);
                success = false;
            }
            return success;
        }
    }
}
