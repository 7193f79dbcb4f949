/*
 * Manager is a single facade over the portal's firm, APX payment, tax entity, user, document,
 * billing and questionnaire operations, and nearly every public method forwards straight to one
 * service interface. The services come from a Ninject kernel in the private constructor, which
 * backs the lazily created Instance singleton. They can also be passed to the public constructor,
 * which then replaces the shared instance. Both constructors initialize the REST client with a
 * base URL before the firm service is resolved or stored. The document methods build DTOs from
 * plain arguments and send non-positive year and project values as null.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading.Tasks;
using LinqLayer;
using Ninject;
using Portal2.Bootstrapper;
using Portal2.Services;
using PortalServiceModel.ViewModels;
using static LinqLayer.PortalPaymentUtility;
using APXPaymentInfo = LinqLayer.APXPaymentInfo;

namespace Portal2
{
    /// <summary>
    /// Implements IManager so callers can depend on the interface, whether they get the object from
    /// Instance or construct it with their own services.
    /// </summary>
    public class Manager : IManager
    {
        /// <summary>
        /// Shared by the Instance getter and the public constructor; whichever constructor ran last
        /// decides what Instance returns.
        /// </summary>
        private static Manager _instance = null;
        private const string DefaultPortal2Endpoint = "https://api.portal-service.example";
        /// <summary>
        /// Assigned only by the private constructor; an instance made through the public
        /// constructor leaves it null and relies solely on the injected services.
        /// </summary>
        private readonly IKernel kernel;        
        private readonly IFirmService firmService;
        private readonly ITaxEntityService taxEntityService;
        private readonly ITaxEntityUserService taxEntityUserService;
        private readonly IUserService userService;
        private readonly IDocumentCategoryService documentCategoryService;
        private readonly IDocumentService documentService;
        private readonly IBillingService billingService;
        private readonly IAPXPaymentMethodService apxPaymentMethodService;
        private readonly IQuestionnaireService questionnaireService;
        private readonly IRestClientService restClientService;

        public static IManager Instance
        {
            get
            {
                // The first access builds a Manager through the private constructor, which runs
                // the bootstrapper and reads the endpoint setting. Later accesses return that
                // object, or the one the public constructor stored.
                if (_instance == null)
                {
                    _instance = new Manager();
                }
                return _instance;
            }
        }

        public static Func<APICreds> APICredsFactory { get; set; }

        private Manager()
        {   
            // The kernel from the bootstrapper supplies every service interface resolved below, so
            // each of them must be bound there.
            kernel = Portal2Bootstrapper.Initialize();
            taxEntityService = kernel.Get<ITaxEntityService>();
            userService = kernel.Get<IUserService>();
            taxEntityUserService = kernel.Get<ITaxEntityUserService>();
            documentCategoryService = kernel.Get<IDocumentCategoryService>();
            documentService = kernel.Get<IDocumentService>();
            billingService = kernel.Get<IBillingService>();
            apxPaymentMethodService = kernel.Get<IAPXPaymentMethodService>();
            questionnaireService = kernel.Get<IQuestionnaireService>();
            restClientService = kernel.Get<IRestClientService>();
            // Reads the "Portal2Endpoint" registry value, falling back to the built-in default,
            // and appends "/api". A stored endpoint E therefore becomes the base URL "E/api".
            var clientURL = $"{LinqLayer.RegistrySettings.GetRegistryValue<string>("Portal2Endpoint", DefaultPortal2Endpoint)}/api";
            // The REST client is initialized with that URL before the firm service is resolved on
            // the next line, and the public constructor keeps the same order.
            restClientService.InitializeClientAndTokens(clientURL);
            firmService = kernel.Get<IFirmService>();
        }

        /// <summary>
        /// Takes every service ready-made, for callers that build their own graph instead of using
        /// the kernel. Unlike the private constructor, clientURL is passed to the REST client
        /// exactly as given, with no "/api" suffix added.
        /// </summary>
        public Manager(IFirmService firmService,
                        ITaxEntityService taxEntityService,
                        ITaxEntityUserService taxEntityUserService,
                        IUserService userService,
                        IDocumentCategoryService documentCategoryService,
                        IDocumentService documentService,
                        IBillingService billingService,
                        IAPXPaymentMethodService apxPaymentMethodService,
                        IQuestionnaireService questionnaireService,
                        IRestClientService restClientService,
                        string clientURL)
        {
            this.taxEntityService = taxEntityService;
            this.taxEntityUserService = taxEntityUserService;
            this.userService = userService;
            this.documentCategoryService = documentCategoryService;
            this.documentService = documentService;
            this.billingService = billingService;
            this.apxPaymentMethodService = apxPaymentMethodService;
            this.questionnaireService = questionnaireService;
            this.restClientService = restClientService;
            this.restClientService.InitializeClientAndTokens(clientURL);
            this.firmService = firmService;

            // From here on, Instance returns this object rather than building one from the kernel.
            _instance = this;
        }

        public bool IsPortal2Enabled()
        {
            return firmService.IsPortal2Enabled();
        }

        /// <summary>
        /// Runs the token check on a thread-pool task. The continuation turns a faulted or canceled
        /// task into false instead of rethrowing, so the method returns true only when the check
        /// finished and reported success.
        /// </summary>
        public async Task<bool> IsPortal2Authenticated(){
            return await Task.Run(() => 
            {
                return firmService.IsAPITokenAuthenticated();
            }).ContinueWith(t => t.Status == TaskStatus.RanToCompletion && t.Result);
        }

        public string GetFirmSubDomain()
        {
            return firmService.GetSubDomain();
        }

        public string GetLogoExt()
        {
            return firmService.GetLogoExt();
        }

        public string GetFirmSettingsURL()
        {
            return firmService.GetSettingsURL();
        }

        public bool ValidateSubDomain(string subDomain, ref string validateErrorString)
        {
            // The ref string lets the firm service hand back a validation message while the return
            // value gives the pass or fail result.
            return firmService.ValidateSubDomain(subDomain, ref validateErrorString);
        }

        public void CreateFirm(MyCompany myCompany)
        {
            // The key returned by the firm service is written to the company's MyCompany2 record
            // and then saved. If Create throws, nothing is stored or saved.
            var portal2Key = firmService.Create(myCompany);
            myCompany.MyCompany2.Portal2APIKey = portal2Key;
            myCompany.Save();
        }

        public bool DeleteFirm()
        {
            return firmService.Delete();
        }

        public bool IsAPXEnabled()
        {
            return firmService.IsAPXEnabled();
        }

        public bool UpdateAPXSurchargeClient(bool surchargeClient)
        {
            return firmService.UpdateAPXSurchargeClient(surchargeClient);
        }

        public bool UploadAPXInfo(string merchantProfileID, string merchantID, bool apx2Enabled)
        {
            return firmService.UploadAPXInfo(merchantProfileID, merchantID, apx2Enabled);
        }

        public bool DeleteAPXInfo()
        {
            return firmService.DeleteAPXInfo();
        }        

        public int CreateAPXPaymentMethod(int taxEntityID, APXPaymentInfo cardInfo)
        {
            // Returns the int result of the payment method service, which is passed through
            // unchanged.
            return apxPaymentMethodService.CreateAPXPaymentMethod(taxEntityID, cardInfo);
        }

        public bool DeleteAPXPaymentMethod(int portal2ID)
        {
            return apxPaymentMethodService.DeleteAPXPaymentMethod(portal2ID);
        }

        public List<APXPaymentMethodDTO> GetAllAPXPaymentMethods()
        {
            return apxPaymentMethodService.GetAllAPXPaymentMethods();
        }

        public bool UpdateAPXFields(string merchantID)
        {
            return firmService.UpdateAPXFields(merchantID);
        }

        //Tax Entities
        public bool CreateTaxEntity(Contact contact)
        {
            // Tax entities are created and updated from a Contact, while DeleteTaxEntity takes
            // only the entity ID.
            return taxEntityService.Create(contact);
        }

        //Tax Entities
        public bool UpdateTaxEntity(Contact contact)
        {
            return taxEntityService.Update(contact);
        }

        public bool DeleteTaxEntity(int taxEntityID)
        {
            return taxEntityService.Delete(taxEntityID);
        }

        public List<TaxEntityUserDTO> GetTaxEntityUsersForUser(string userEmail)
        {
            return taxEntityUserService.GetTaxEntityUsers(userEmail);
        }

        public bool LinkUserToTaxEntity(int taxEntityID, string emailAddress)
        {
            // Links and unlinks are keyed by the pair of tax entity ID and email address.
            return taxEntityUserService.Create(taxEntityID, emailAddress);
        }

        public bool RemoveUserFromTaxEntity(int taxEntityID, string emailAddress)
        {
            return taxEntityUserService.Delete(taxEntityID, emailAddress);
        }

        public List<UserDTO> GetAllUsers(int taxEntityID)
        {
            return userService.GetAll(taxEntityID);
        }

        public List<UserDTO> GetAllUsersByFirm()
        {
            return userService.GetAllByFirm();
        }

        public bool CreateUser(string emailAddress, string firstName, string lastName)
        {
            return userService.Create(emailAddress, firstName, lastName);
        }

        public int CreateDocumentCategory(DocCategory documentCategory)
        {
            return documentCategoryService.Create(documentCategory);
        }

        public void UpdateDocumentCategory(DocCategory documentCategory)
        {
            documentCategoryService.Update(documentCategory);
        }

        public bool DeleteDocumentCategory(int portalID)
        {
            return documentCategoryService.Delete(portalID);
        }

        public DocumentDTO CreateDocument(FileInfo file, int taxEntityID, int documentCategoryID, 
            string fileName, string mediaType, bool skipEmail, int? year, int? projectID)
        {
            // New uploads are always flagged as uploading and not set to autodownload. The lifted
            // comparison year > 0 is false for null, so a null, 0 or negative year becomes null
            // and only a positive year is sent; Project_ID follows the same rule.
            var doc = new CreateDocumentDTO
            {
                TaxEntity_ID = taxEntityID,
                DocumentCategory_ID = documentCategoryID,
                FileName = fileName,
                MediaType = mediaType,
                IsUploading = true,
                SkipEmail = skipEmail,
                Autodownload = false,
                Year = year > 0 ? year : null,
                Project_ID = projectID > 0 ? projectID : null
            };
            return documentService.CreateDocument(file, doc);
        }

        public List<DocumentDTO> GetAllDocuments()
        {
            return documentService.GetAllDocuments();
        }

        public List<DocumentDTO> GetNewDocuments()
        {
            return documentService.GetNewDocuments();
        }

        /// <summary>
        /// Overload that limits the listing to one tax entity, unlike the parameterless form above.
        /// </summary>
        public List<DocumentDTO> GetAllDocuments(int taxEntityID)
        {
            return documentService.GetAllDocuments(taxEntityID);
        }

        public Stream DownloadDocument(string downloadURL)
        {
            return documentService.DownloadDocument(downloadURL);
        }

        public bool DeleteDocument(int taxEntityID, int documentID)
        {
            return documentService.DeleteDocument(taxEntityID, documentID);
        }

        public bool UpdateDocument(FileInfo file, int portalID, int taxEntityID, int documentCategoryID
            , string fileName, string mediaType, int? year, int? projectID)
        {
            // Identifies the document by its portal ID and applies the same year and project rule
            // as CreateDocument. SkipEmail and Autodownload are not set here.
            var doc = new UpdateDocumentDTO
            {
                ID = portalID,
                TaxEntity_ID = taxEntityID,
                DocumentCategory_ID = documentCategoryID,
                FileName = fileName,
                MediaType = mediaType,
                Year = year > 0 ? year : null,
                Project_ID = projectID > 0 ? projectID : null
            };
            return documentService.UpdateDocument(file, doc);
        }

        public bool UpdateDocumentDetails(int taxEntityID, int portalID, string fileName, bool autodownload,
            int? year, int? documentCategoryID, int? projectID)
        {
            // Year and project follow the same positive-or-null rule, but DocumentCategory_ID is
            // passed through as given, so a null leaves it null and a 0 stays 0.
            UpdateDocumentDetailsDTO doc = new UpdateDocumentDetailsDTO
            {
                Document_ID = portalID,
                TaxEntity_ID = taxEntityID,
                Filename = fileName,
                Autodownload = autodownload,
                Year = year > 0 ? year : null,
                DocumentCategory_ID = documentCategoryID
                , Project_ID = projectID > 0 ? projectID : null
            };
            return documentService.UpdateDocumentDetails(doc);
        }

        //Firm Invoices
        public bool CreateInvoice(Invoice invoice, Stream pdfStream)
        {
            // The invoice and its PDF stream go to the billing service together, in one call.
            return billingService.CreateInvoice(invoice, pdfStream);
        }

        public bool UpdateInvoiceAndPDF(Invoice invoice, Stream pdfStream)
        {
            return billingService.UpdateInvoiceAndPDF(invoice, pdfStream);
        }

        public bool UpdateInvoice(Invoice invoice, Func<Stream> funcInvoicePDFStream)
        {
            // Receives the PDF as a factory delegate rather than an open stream, so the stream is
            // produced only if the billing service calls it.
            return billingService.UpdateInvoice(invoice, funcInvoicePDFStream);
        }

        public bool DeleteInvoice(int taxEntityID, int invoicePortalID)
        {
            return billingService.DeleteInvoice(taxEntityID, invoicePortalID);
        }

        //Payment
        public List<PortalPayment> GetNewPaymentApplications()
        {
            return billingService.GetNewPaymentApplications();
        }

        public List<PortalPayment> GetNewPaymentApplicationsByInvoice(List<int> invoicePortalIDs)
        {
            // The portal invoice IDs select which new payment applications are returned.
            return billingService.GetNewPaymentApplicationsByInvoice(invoicePortalIDs);
        }

        public bool UploadPayment(Payment payment, 
            Func<Invoice, Stream> funcInvoicePDFStream,
            Action<Contact> funcRefreshContact,
            Action<Invoice> funcRefreshInvoice)
        {
            // The three delegates let the billing service get invoice PDFs and refresh local
            // contacts and invoices while uploading the payment, without this class doing that
            // work.
            return billingService.UploadPayment(payment, funcInvoicePDFStream, funcRefreshContact, funcRefreshInvoice);
        }

        public bool UploadPaymentApplication(PaymentInvoice paymentInvoice, int invoicePortalID)
        {
            return billingService.UploadPaymentApplication(paymentInvoice, invoicePortalID);
        }        

        public bool DeletePaymentApplication(int paymentApplicationPortalID, int invoicePortalID)
        {
            // A payment application is removed by its own portal ID together with its invoice's
            // portal ID.
            return billingService.DeletePaymentApplication(paymentApplicationPortalID, invoicePortalID);
        }

        public string CreateQuestionnairePreview(int questionnaireID)
        {
            // Returns the preview as a string, exactly as the questionnaire service provides it.
            return questionnaireService.CreateQuestionnairePreview(questionnaireID);
        }

        public List<RemoteQuestionnaireRequestResponseDTO> CreateRemoteQuestionnaire(int questionnaireID, List<CreateRemoteQuestionnaireRecipientDTO> recipientsInfo)
        {
            // Sends every recipient in one call and returns the list of responses the
            // questionnaire service produces for them.
            return questionnaireService.CreateRemoteQuestionnaire(questionnaireID, recipientsInfo);
        }
    }
}
