using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.Serialization;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.Threading.Tasks;

namespace calneZa.eSign
{
    /// <summary>Client of the e-sign service (IEsignService over basic HTTP SOAP).</summary>
    public partial class EsignServiceClient : ClientBase<IEsignService>, IEsignService
    {
        public EsignServiceClient(Binding binding, EndpointAddress remoteAddress) : base(binding, remoteAddress) { }

        public void Upload(byte[] contents, UploadContainer container) => Channel.Upload(contents, container);
        public Task UploadAsync(byte[] contents, UploadContainer container) => Channel.UploadAsync(contents, container);
        public int UploadFormRequest2(byte[] contents, PdfFormContainer2 container) => Channel.UploadFormRequest2(contents, container);
        public Task<int> UploadFormRequest2Async(byte[] contents, PdfFormContainer2 container) => Channel.UploadFormRequest2Async(contents, container);
        public void ProcessDocument(EsignRequest requestInfo) => Channel.ProcessDocument(requestInfo);
        public Task ProcessDocumentAsync(EsignRequest requestInfo) => Channel.ProcessDocumentAsync(requestInfo);
        public void CompleteDocument(DocumentCompleteContract document) => Channel.CompleteDocument(document);
        public Task CompleteDocumentAsync(DocumentCompleteContract document) => Channel.CompleteDocumentAsync(document);
        public void SendEmailAgain(EsignReminderRequest reminder) => Channel.SendEmailAgain(reminder);
        public Task SendEmailAgainAsync(EsignReminderRequest reminder) => Channel.SendEmailAgainAsync(reminder);
        public void SendPinRequest(EsignPinRequest request) => Channel.SendPinRequest(request);
        public Task SendPinRequestAsync(EsignPinRequest request) => Channel.SendPinRequestAsync(request);
        public EmailBranding GetBranding(int lemonstandId) => Channel.GetBranding(lemonstandId);
        public Task<EmailBranding> GetBrandingAsync(int lemonstandId) => Channel.GetBrandingAsync(lemonstandId);
        public bool SaveBrandingText(EmailBranding request) => Channel.SaveBrandingText(request);
        public Task<bool> SaveBrandingTextAsync(EmailBranding request) => Channel.SaveBrandingTextAsync(request);
        public bool SaveBrandingImage(EmailBranding request) => Channel.SaveBrandingImage(request);
        public Task<bool> SaveBrandingImageAsync(EmailBranding request) => Channel.SaveBrandingImageAsync(request);
        public void AddCompanyRecordIfNotExists(Company company) => Channel.AddCompanyRecordIfNotExists(company);
        public Task AddCompanyRecordIfNotExistsAsync(Company company) => Channel.AddCompanyRecordIfNotExistsAsync(company);
        public void TestEndPoint(FormContact contact) => Channel.TestEndPoint(contact);
        public Task TestEndPointAsync(FormContact contact) => Channel.TestEndPointAsync(contact);
    }

    /// <summary>Base of the signer contract: extension data and change notification.</summary>
    [DataContract(Name = "IContact", Namespace = "http://schemas.datacontract.org/2004/07/calneZarary")]
    public partial class IContact : IExtensibleDataObject, INotifyPropertyChanged
    {
        [Browsable(false)]
        public ExtensionDataObject ExtensionData { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [DataContract(Name = "Question", Namespace = "http://schemas.datacontract.org/2004/07/calneZarary")]
    public class Question
    {
        [DataMember] public string Text { get; set; }
        [DataMember] public string Answer { get; set; }
        [DataMember] public bool IsDate { get; set; }
    }

    /// <summary>A template upload: the document container and the contacts it is sent to.</summary>
    [DataContract(Name = "PdfFormContainer2", Namespace = "http://schemas.datacontract.org/2004/07/calneZarary")]
    public class PdfFormContainer2
    {
        [DataMember] public UploadContainer container { get; set; }
        [DataMember] public string groupName { get; set; }
        [DataMember] public FormContact[] Contacts { get; set; }
    }

    /// <summary>One recipient of a template, with its merge values by name.</summary>
    [DataContract(Name = "FormContact", Namespace = "http://schemas.datacontract.org/2004/07/calneZarary")]
    public class FormContact
    {
        [DataMember] public string FirstName { get; set; }
        [DataMember] public string LastName { get; set; }
        [DataMember] public string Email { get; set; }
        [DataMember] public FormContact SecondContact { get; set; }
        [DataMember] public Dictionary<string, string> Parameters { get; set; }
    }

    [DataContract(Name = "Company", Namespace = "http://schemas.datacontract.org/2004/07/calneZarary")]
    public class Company
    {
        [DataMember] public string company_name { get; set; }
        [DataMember] public int subscription_type { get; set; }
        [DataMember] public string campaign_monitor_id { get; set; }
        [DataMember] public int LemonstandID { get; set; }
        [DataMember] public string address_line_1 { get; set; }
        [DataMember] public string address_line_2 { get; set; }
        [DataMember] public string city { get; set; }
        [DataMember] public string state { get; set; }
        [DataMember] public string zip { get; set; }
        [DataMember] public string phone { get; set; }
        [DataMember] public string fax { get; set; }
        [DataMember] public string email { get; set; }
        [DataMember] public string website { get; set; }
        [DataMember] public string api_key { get; set; }
    }

    // Contracts of the operations that only the host calls; their members are the service's.
    [DataContract(Namespace = "http://schemas.datacontract.org/2004/07/calneZarary")]
    public class EsignRequest : IExtensibleDataObject { public ExtensionDataObject ExtensionData { get; set; } }

    [DataContract(Namespace = "http://schemas.datacontract.org/2004/07/calneZarary")]
    public class DocumentCompleteContract : IExtensibleDataObject { public ExtensionDataObject ExtensionData { get; set; } }

    [DataContract(Namespace = "http://schemas.datacontract.org/2004/07/calneZarary")]
    public class EsignReminderRequest : IExtensibleDataObject { public ExtensionDataObject ExtensionData { get; set; } }

    [DataContract(Namespace = "http://schemas.datacontract.org/2004/07/calneZarary")]
    public class EsignPinRequest : IExtensibleDataObject { public ExtensionDataObject ExtensionData { get; set; } }

    [DataContract(Namespace = "http://schemas.datacontract.org/2004/07/calneZarary")]
    public class EmailBranding : IExtensibleDataObject { public ExtensionDataObject ExtensionData { get; set; } }
}
