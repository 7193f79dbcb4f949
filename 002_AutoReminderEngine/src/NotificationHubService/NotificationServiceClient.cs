using System.Runtime.Serialization;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.Threading.Tasks;

namespace AutoReminderEngine.NotificationHubService
{
    /// <summary>
    /// A text for the Notification Hub to send: SendTo is the phone number.
    /// </summary>
    [DataContract(Name = "TextMessage", Namespace = "http://schemas.datacontract.org/2004/07/NotificationHub")]
    public partial class TextMessage
    {
        [DataMember] public string ID { get; set; }
        [DataMember] public string SendTo { get; set; }
        [DataMember] public string TextData { get; set; }
    }

    [DataContract(Name = "EmailMessage", Namespace = "http://schemas.datacontract.org/2004/07/NotificationHub")]
    public partial class EmailMessage
    {
        [DataMember] public string From { get; set; }
        [DataMember] public string FromDisplay { get; set; }
        [DataMember] public string HtmlBody { get; set; }
        [DataMember] public string ID { get; set; }
        [DataMember] public string Subject { get; set; }
        [DataMember] public string TextBody { get; set; }
        [DataMember] public string To { get; set; }
        [DataMember] public bool UseHtmlBody { get; set; }
    }

    /// <summary>The hub's answer for one text: the ID of the message it took.</summary>
    [DataContract(Name = "TextResponse", Namespace = "http://schemas.datacontract.org/2004/07/NotificationHub")]
    public partial class TextResponse
    {
        [DataMember] public string ID { get; set; }
    }

    [DataContract(Name = "EmailResponse", Namespace = "http://schemas.datacontract.org/2004/07/NotificationHub")]
    public partial class EmailResponse
    {
        [DataMember] public string ID { get; set; }
    }

    [DataContract(Name = "StoreResponse", Namespace = "http://schemas.datacontract.org/2004/07/NotificationHub")]
    public partial class StoreResponse
    {
    }

    /// <summary>
    /// Client of the Notification Hub web service; the parameterless constructor takes the endpoint of contract
    /// "NotificationHubService.INotificationService" from the program's configuration.
    /// </summary>
    public partial class NotificationServiceClient : ClientBase<INotificationService>, INotificationService
    {
        public NotificationServiceClient() { }

        public NotificationServiceClient(string endpointConfigurationName) : base(endpointConfigurationName) { }

        public NotificationServiceClient(Binding binding, EndpointAddress remoteAddress) : base(binding, remoteAddress) { }

        public TextResponse[] SendTextMessage(TextMessage[] text, string companyName, string companyID, bool testAccount) =>
            Channel.SendTextMessage(text, companyName, companyID, testAccount);

        public Task<TextResponse[]> SendTextMessageAsync(TextMessage[] text, string companyName, string companyID, bool testAccount) =>
            Channel.SendTextMessageAsync(text, companyName, companyID, testAccount);

        public EmailResponse[] SendEmail(EmailMessage[] mailMsg, string companyName, string companyID) =>
            Channel.SendEmail(mailMsg, companyName, companyID);

        public Task<EmailResponse[]> SendEmailAsync(EmailMessage[] mailMsg, string companyName, string companyID) =>
            Channel.SendEmailAsync(mailMsg, companyName, companyID);

        public StoreResponse AuthorizedCompany(string companyID, string companyName) =>
            Channel.AuthorizedCompany(companyID, companyName);

        public Task<StoreResponse> AuthorizedCompanyAsync(string companyID, string companyName) =>
            Channel.AuthorizedCompanyAsync(companyID, companyName);

        public bool SendDocumentForSignature(string documentID, string templateID) =>
            Channel.SendDocumentForSignature(documentID, templateID);

        public Task<bool> SendDocumentForSignatureAsync(string documentID, string templateID) =>
            Channel.SendDocumentForSignatureAsync(documentID, templateID);

        public string RetreiveDocusignSigningURL(string emailAuthString) =>
            Channel.RetreiveDocusignSigningURL(emailAuthString);

        public Task<string> RetreiveDocusignSigningURLAsync(string emailAuthString) =>
            Channel.RetreiveDocusignSigningURLAsync(emailAuthString);

        public void TestTextMessage(bool connectOnly) => Channel.TestTextMessage(connectOnly);

        public Task TestTextMessageAsync(bool connectOnly) => Channel.TestTextMessageAsync(connectOnly);
    }
}
