/*
 * Declares the calls a client makes for portal work: firm and APX payment settings, tax entities
 * and their users, document categories, documents, invoices and payments, and questionnaires. Its
 * members match the service interfaces in Portal2.Services area by area. The document methods take
 * separate arguments where the document service takes DTOs.
 */
using Common.Logging;
using LinqLayer;
using Portal2.Bootstrapper;
using Portal2.Tokens;
using PortalServiceModel.ViewModels;
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading.Tasks;
using APXPaymentInfo = LinqLayer.APXPaymentInfo;

namespace Portal2
{
    public interface IManager
    {
        bool IsPortal2Enabled();
        /// <summary>
        /// The only asynchronous member; the firm service's matching check,
        /// IsAPITokenAuthenticated, is synchronous.
        /// </summary>
        Task<bool> IsPortal2Authenticated();
        string GetFirmSubDomain();
        string GetLogoExt();
        string GetFirmSettingsURL();
        /// <summary>
        /// Returns a bool, and the ref parameter lets an error text come back alongside it.
        /// </summary>
        bool ValidateSubDomain(string SubDomain, ref string validateErrorString);
        /// <summary>
        /// Returns nothing, whereas IFirmService.Create returns a string.
        /// </summary>
        void CreateFirm(MyCompany myCompany);
        bool DeleteFirm();
        bool IsAPXEnabled();
        bool UpdateAPXSurchargeClient(bool surchargeClient);
        bool UploadAPXInfo(string merchantProfileID, string merchantID, bool apx2Enabled);
        bool DeleteAPXInfo();
        int CreateAPXPaymentMethod(int taxEntityID, APXPaymentInfo cardInfo);
        bool DeleteAPXPaymentMethod(int portal2ID);
        List<APXPaymentMethodDTO> GetAllAPXPaymentMethods();

        bool UpdateAPXFields(string merchantID);

        bool CreateTaxEntity(Contact contact);
        bool UpdateTaxEntity(Contact contact);
        bool DeleteTaxEntity(int taxEntityID);

        List<TaxEntityUserDTO> GetTaxEntityUsersForUser(string userEmail);
        bool LinkUserToTaxEntity(int taxEntityID, string emailAddress);
        bool RemoveUserFromTaxEntity(int taxEntityID, string emailAddress);

        List<UserDTO> GetAllUsers(int taxEntityID);
        List<UserDTO> GetAllUsersByFirm();
        /// <summary>
        /// lastName may be omitted and defaults to null; IUserService.Create has no such default.
        /// </summary>
        bool CreateUser(string emailAddress, string firstName, string lastName = null);


        int CreateDocumentCategory(DocCategory documentCategory);
        void UpdateDocumentCategory(DocCategory documentCategory);
        bool DeleteDocumentCategory(int portalID);

        /// <summary>
        /// year and projectID are nullable, so they can be left unset.
        /// IDocumentService.CreateDocument receives these values bundled in a CreateDocumentDTO.
        /// </summary>
        DocumentDTO CreateDocument(FileInfo file, int taxEntityID, int documentCategoryID, string fileName, string mediaType, bool skipEmail, int? year, int? projectID);
        List<DocumentDTO> GetAllDocuments();
        List<DocumentDTO> GetNewDocuments();
        List<DocumentDTO> GetAllDocuments(int taxEntityID);
        Stream DownloadDocument(string downloadURL);
        bool DeleteDocument(int taxEntityID, int documentID);
        bool UpdateDocument(FileInfo file, int portalID, int taxEntityID, int documentCategoryID, string fileName, string mediaType, int? year, int? projectID);
        bool UpdateDocumentDetails(int taxEntityID, int documentID, string fileName, bool autodownload, int? year, int? documentCategoryID, int? projectID);

        bool CreateInvoice(Invoice invoice, Stream pdfStream);
        bool UpdateInvoiceAndPDF(Invoice invoice, Stream pdfStream);
        /// <summary>
        /// Takes a stream factory rather than a stream, unlike UpdateInvoiceAndPDF, so the PDF is
        /// produced only if the factory is invoked.
        /// </summary>
        bool UpdateInvoice(Invoice invoice, Func<Stream> funcInvoicePDFStream);
        bool DeleteInvoice(int taxEntityID, int invoicePortalID);

        // Payment (& PaymentApplication)
        List<LinqLayer.PortalPaymentUtility.PortalPayment> GetNewPaymentApplications();
        List<LinqLayer.PortalPaymentUtility.PortalPayment> GetNewPaymentApplicationsByInvoice(List<int> invoicePortalIDs);
        /// <summary>
        /// Callers supply how to get each invoice's PDF and how to refresh a contact or invoice;
        /// the implementation decides when to call them.
        /// </summary>
        bool UploadPayment(Payment payment, Func<Invoice, Stream> funcInvoicePDFStream, Action<Contact> funcRefreshContact, Action<Invoice> funcRefreshInvoice);
        bool UploadPaymentApplication(PaymentInvoice paymentInvoice, int invoicePortalID);
        bool DeletePaymentApplication(int paymentApplicationPortalID, int invoicePortalID);

        string CreateQuestionnairePreview(int questionnaireID);
        List<RemoteQuestionnaireRequestResponseDTO> CreateRemoteQuestionnaire(int questionnaireID, List<CreateRemoteQuestionnaireRecipientDTO> recipientsInfo);
    }
}
