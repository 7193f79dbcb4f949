using System;
using System.CodeDom.Compiler;
using System.ServiceModel;

namespace otSvcShared.MessageProxy
{
    /// <remarks />
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [ServiceContractAttribute(Namespace="http://www.vendor.example/", ConfigurationName="MessageProxy.MessageProxySoap")]
    public interface MessageProxySoap
    {
        [OperationContractAttribute(Action="http://www.vendor.example/GetMessages", ReplyAction="*")]
        GetMessagesResponse GetMessages(GetMessagesRequest request);
        
        [OperationContractAttribute(Action="http://www.vendor.example/PostMessage", ReplyAction="*")]
        PostMessageResponse PostMessage(PostMessageRequest request);
        
        [OperationContractAttribute(Action="http://www.vendor.example/PostErrorReport", ReplyAction="*")]
        PostErrorReportResponse PostErrorReport(PostErrorReportRequest request);
    }
}
