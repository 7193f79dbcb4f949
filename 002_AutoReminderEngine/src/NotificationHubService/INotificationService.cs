namespace AutoReminderEngine.NotificationHubService {
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(ConfigurationName="NotificationHubService.INotificationService")]
    public interface INotificationService {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/INotificationService/SendTextMessage", ReplyAction="http://tempuri.org/INotificationService/SendTextMessageResponse")]
        AutoReminderEngine.NotificationHubService.TextResponse[] SendTextMessage(AutoReminderEngine.NotificationHubService.TextMessage[] text, string companyName, string companyID, bool testAccount);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/INotificationService/SendTextMessage", ReplyAction="http://tempuri.org/INotificationService/SendTextMessageResponse")]
        System.Threading.Tasks.Task<AutoReminderEngine.NotificationHubService.TextResponse[]> SendTextMessageAsync(AutoReminderEngine.NotificationHubService.TextMessage[] text, string companyName, string companyID, bool testAccount);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/INotificationService/SendEmail", ReplyAction="http://tempuri.org/INotificationService/SendEmailResponse")]
        AutoReminderEngine.NotificationHubService.EmailResponse[] SendEmail(AutoReminderEngine.NotificationHubService.EmailMessage[] mailMsg, string companyName, string companyID);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/INotificationService/SendEmail", ReplyAction="http://tempuri.org/INotificationService/SendEmailResponse")]
        System.Threading.Tasks.Task<AutoReminderEngine.NotificationHubService.EmailResponse[]> SendEmailAsync(AutoReminderEngine.NotificationHubService.EmailMessage[] mailMsg, string companyName, string companyID);

        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/INotificationService/AuthorizedCompany", ReplyAction="http://tempuri.org/INotificationService/AuthorizedCompanyResponse")]
        AutoReminderEngine.NotificationHubService.StoreResponse AuthorizedCompany(string companyID, string companyName);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/INotificationService/AuthorizedCompany", ReplyAction="http://tempuri.org/INotificationService/AuthorizedCompanyResponse")]
        System.Threading.Tasks.Task<AutoReminderEngine.NotificationHubService.StoreResponse> AuthorizedCompanyAsync(string companyID, string companyName);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/INotificationService/SendDocumentForSignature", ReplyAction="http://tempuri.org/INotificationService/SendDocumentForSignatureResponse")]
        bool SendDocumentForSignature(string documentID, string templateID);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/INotificationService/SendDocumentForSignature", ReplyAction="http://tempuri.org/INotificationService/SendDocumentForSignatureResponse")]
        System.Threading.Tasks.Task<bool> SendDocumentForSignatureAsync(string documentID, string templateID);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/INotificationService/RetreiveDocusignSigningURL", ReplyAction="http://tempuri.org/INotificationService/RetreiveDocusignSigningURLResponse")]
        string RetreiveDocusignSigningURL(string emailAuthString);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/INotificationService/RetreiveDocusignSigningURL", ReplyAction="http://tempuri.org/INotificationService/RetreiveDocusignSigningURLResponse")]
        System.Threading.Tasks.Task<string> RetreiveDocusignSigningURLAsync(string emailAuthString);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/INotificationService/TestTextMessage", ReplyAction="http://tempuri.org/INotificationService/TestTextMessageResponse")]
        void TestTextMessage(bool connectOnly);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/INotificationService/TestTextMessage", ReplyAction="http://tempuri.org/INotificationService/TestTextMessageResponse")]
        System.Threading.Tasks.Task TestTextMessageAsync(bool connectOnly);
    }
}
