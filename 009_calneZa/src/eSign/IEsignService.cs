using calneZa.Containers;
using System;
using System.CodeDom.Compiler;
using System.ServiceModel;
using System.Threading.Tasks;

namespace calneZa.eSign
{
    [GeneratedCode("System.ServiceModel", "4.0.0.0")]
    [ServiceContract(ConfigurationName = "eSign.IEsignService")]
    public interface IEsignService
    {
        [OperationContract(Action = "http://tempuri.org/IEsignService/Upload", ReplyAction = "http://tempuri.org/IEsignService/UploadResponse")]
        void Upload(byte[] contents, UploadContainer container);

        [OperationContract(Action = "http://tempuri.org/IEsignService/Upload", ReplyAction = "http://tempuri.org/IEsignService/UploadResponse")]
        Task UploadAsync(byte[] contents, UploadContainer container);

        [OperationContract(Action = "http://tempuri.org/IEsignService/UploadFormRequest2", ReplyAction = "http://tempuri.org/IEsignService/UploadFormRequest2Response")]
        int UploadFormRequest2(byte[] contents, PdfFormContainer2 container);

        [OperationContract(Action = "http://tempuri.org/IEsignService/UploadFormRequest2", ReplyAction = "http://tempuri.org/IEsignService/UploadFormRequest2Response")]
        Task<int> UploadFormRequest2Async(byte[] contents, PdfFormContainer2 container);

        [OperationContract(Action = "http://tempuri.org/IEsignService/ProcessDocument", ReplyAction = "http://tempuri.org/IEsignService/ProcessDocumentResponse")]
        void ProcessDocument(EsignRequest requestInfo);

        [OperationContract(Action = "http://tempuri.org/IEsignService/ProcessDocument", ReplyAction = "http://tempuri.org/IEsignService/ProcessDocumentResponse")]
        Task ProcessDocumentAsync(EsignRequest requestInfo);

        [OperationContract(Action = "http://tempuri.org/IEsignService/CompleteDocument", ReplyAction = "http://tempuri.org/IEsignService/CompleteDocumentResponse")]
        void CompleteDocument(DocumentCompleteContract document);

        [OperationContract(Action = "http://tempuri.org/IEsignService/CompleteDocument", ReplyAction = "http://tempuri.org/IEsignService/CompleteDocumentResponse")]
        Task CompleteDocumentAsync(DocumentCompleteContract document);

        [OperationContract(Action = "http://tempuri.org/IEsignService/SendEmailAgain", ReplyAction = "http://tempuri.org/IEsignService/SendEmailAgainResponse")]
        void SendEmailAgain(EsignReminderRequest reminder);

        [OperationContract(Action = "http://tempuri.org/IEsignService/SendEmailAgain", ReplyAction = "http://tempuri.org/IEsignService/SendEmailAgainResponse")]
        Task SendEmailAgainAsync(EsignReminderRequest reminder);

        [OperationContract(Action = "http://tempuri.org/IEsignService/SendPinRequest", ReplyAction = "http://tempuri.org/IEsignService/SendPinRequestResponse")]
        void SendPinRequest(EsignPinRequest request);

        [OperationContract(Action = "http://tempuri.org/IEsignService/SendPinRequest", ReplyAction = "http://tempuri.org/IEsignService/SendPinRequestResponse")]
        Task SendPinRequestAsync(EsignPinRequest request);

        [OperationContract(Action = "http://tempuri.org/IEsignService/GetBranding", ReplyAction = "http://tempuri.org/IEsignService/GetBrandingResponse")]
        EmailBranding GetBranding(int lemonstandId);

        [OperationContract(Action = "http://tempuri.org/IEsignService/GetBranding", ReplyAction = "http://tempuri.org/IEsignService/GetBrandingResponse")]
        Task<EmailBranding> GetBrandingAsync(int lemonstandId);

        [OperationContract(Action = "http://tempuri.org/IEsignService/SaveBrandingText", ReplyAction = "http://tempuri.org/IEsignService/SaveBrandingTextResponse")]
        bool SaveBrandingText(EmailBranding request);

        [OperationContract(Action = "http://tempuri.org/IEsignService/SaveBrandingText", ReplyAction = "http://tempuri.org/IEsignService/SaveBrandingTextResponse")]
        Task<bool> SaveBrandingTextAsync(EmailBranding request);

        [OperationContract(Action = "http://tempuri.org/IEsignService/SaveBrandingImage", ReplyAction = "http://tempuri.org/IEsignService/SaveBrandingImageResponse")]
        bool SaveBrandingImage(EmailBranding request);

        [OperationContract(Action = "http://tempuri.org/IEsignService/SaveBrandingImage", ReplyAction = "http://tempuri.org/IEsignService/SaveBrandingImageResponse")]
        Task<bool> SaveBrandingImageAsync(EmailBranding request);

        [OperationContract(Action = "http://tempuri.org/IEsignService/AddCompanyRecordIfNotExists", ReplyAction = "http://tempuri.org/IEsignService/AddCompanyRecordIfNotExistsResponse")]
        void AddCompanyRecordIfNotExists(Company company);

        [OperationContract(Action = "http://tempuri.org/IEsignService/AddCompanyRecordIfNotExists", ReplyAction = "http://tempuri.org/IEsignService/AddCompanyRecordIfNotExistsResponse")]
        Task AddCompanyRecordIfNotExistsAsync(Company company);

        [OperationContract(Action = "http://tempuri.org/IEsignService/TestEndPoint", ReplyAction = "http://tempuri.org/IEsignService/TestEndPointResponse")]
        void TestEndPoint(FormContact contact);

        [OperationContract(Action = "http://tempuri.org/IEsignService/TestEndPoint", ReplyAction = "http://tempuri.org/IEsignService/TestEndPointResponse")]
        Task TestEndPointAsync(FormContact contact);
    }
}
