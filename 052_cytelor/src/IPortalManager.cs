/*
 * Groups the portal operations: employee sign-in and sync, file and e-signature transfer, projects
 * and folders, contacts, schedule requests, messages, invoices, payments, questionnaires and
 * payment-account settings. Most members take concrete types such as Employee, Contact and
 * Project. The Business handler interfaces take Data interfaces such as IEmployee and IContact
 * instead. The manager is disposable, so its owner must dispose it when done.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading.Tasks;
using LinqLayer;
using static LinqLayer.PortalPaymentUtility;
using cytelor.Business;
using PortalService.ServiceModel;

namespace cytelor
{
    public interface IPortalManager : IDisposable
    {
        void SignIn(Employee employee, string email, string password);
        void SignOut(Employee employee);
        void UpdateOrAddEmployee(Employee employee);
        void DeleteEmployee(Employee employee);
        /// <summary>
        /// Both an async and a blocking form of the authentication check are offered.
        /// </summary>
        Task<bool> IsAuthenticatedAsync();
        bool IsAuthenticated();
        string GetApiKey();

        /// <summary>
        /// Uploads a file to the portal.
        /// </summary>
        /// <param name="contactID">Contact which owns the file.</param>
        /// <param name="projectID">Project to assign.</param>
        /// <param name="file">File to upload.</param>
        /// <returns>Newly created portal file.</returns>
        Task<int> UploadAsync(FileInfo file, int contactID, int projectID, Action<FileTransferProgress> progressCallback, int documentID, bool skipEmail);
        void DeleteFile(int id);
        List<PortalFile> GetFiles(Contact contact);
        List<PortalFile> GetNewFiles(Contact contact);
        List<PortalFile> GetAllNewFiles();
        /// <summary>
        /// Portal files and e-signature files come back as FileTransferStream; DownloadFileStream
        /// returns a plain Stream for a portal file id.
        /// </summary>
        FileTransferStream DownloadFile(int portalFileID);
        FileTransferStream DownloadESignatureFile(int esigID);
        Stream DownloadFileStream(int portalFileID);

        void UpdateOrAddProject(Project project);
        int UpdateOrAddFolder(PortalFolder folder);
        void DeleteProject(Project project);

        void UpdateOrAddContact(Contact contact, bool setMainContact = false);
        void ReAddContact(Contact contact);
        void DeleteContact(Contact contact);

        int CheckEmailExists(string email);
        void ChangeEmail(Contact contact, string newEmail);
        void ChangePassword(Contact contact, string newPassword);
        bool ContactExists(Contact contact);
        /// <summary>
        /// ref lets the implementation assign a different list to the caller's unsyncedContacts
        /// variable, not only change the list passed in.
        /// </summary>
        bool ContactsExists(List<Contact> contacts, ref List<Contact> unsyncedContacts);

        void NotifyAvailabilityChanged(int employeeID);
        void NotifyScheduleChange(int sched_id, bool is_deleted);

        void CreateScheduleRequest(Schedule schedule);
        void UpdateScheduleRequest(Schedule schedule);
        void DeleteScheduleRequest(Schedule schedule);
        void ConfirmScheduleRequest(Schedule schedule);

        int PostMessage(PortalFile file, string message);
        List<PortalMessage> GetMessages(PortalFile file);
        int UploadInvoice(Invoice invoice, Func<Stream> pdf);
        void UpdateInvoice(Invoice invoice, Func<Stream> pdf);
        void DeleteInvoice(int portalInvoiceID);
        /// <summary>
        /// The function maps each Data invoice to a factory for its PDF stream. The progress
        /// callback is optional and defaults to null.
        /// </summary>
        void UploadPayment(Payment payment, string Source, Func<cytelor.Data.IInvoice, Func<Stream>> InvoiceCreationFunction, PortalManager.ProgressCallback cb = null);
        void DeletePaymentApplications(int PaymentPortalID);

        List<PortalPayment> GetAllNewPayments();
        List<PortalPayment> GetNewPortalPaymentsWithIDs(List<int> portalPaymentIDs);
        /// <summary>
        /// Unlike IProjectHandler.GetHeirarchy, this overload takes no firstRun flag.
        /// </summary>
        List<ProjectObject> GetHeirarchy(int projectID);

        string PreviewQuestionnaire(int questionnaireID);
        List<RemoteQuestionnaireRecipientCreationResult> SendRemoteQuestionnaire(int questioinnaireID, List<RemoteQuestionnaireRecipientInformation> contactInfo);
        void UploadAPXAccountInfo(string merchantProfileID, string merchantID);
        int AddAPXPaymentMethod(APXPaymentInfo apxPaymentMethod);
        /// <summary>
        /// Unlike IAPXHandler.DeleteAPXPaymentMethod, this takes no portalOrigin flag.
        /// </summary>
        void DeleteAPXPaymentMethod(string apxPaymentMethodID);
        void ToggleAPXPortal(bool apxEnabled);

    }

}
