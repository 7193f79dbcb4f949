using System;
using System.ServiceModel;
using System.ServiceModel.Channels;

namespace otSvcShared.MessageProxy
{
    [MessageContract(WrapperName = "GetMessages", WrapperNamespace = "http://www.vendor.example/", IsWrapped = true)]
    public partial class GetMessagesRequest { }

    [MessageContract(WrapperName = "GetMessagesResponse", WrapperNamespace = "http://www.vendor.example/", IsWrapped = true)]
    public partial class GetMessagesResponse { }

    [MessageContract(WrapperName = "PostMessage", WrapperNamespace = "http://www.vendor.example/", IsWrapped = true)]
    public partial class PostMessageRequest { }

    [MessageContract(WrapperName = "PostMessageResponse", WrapperNamespace = "http://www.vendor.example/", IsWrapped = true)]
    public partial class PostMessageResponse { }

    [MessageContract(WrapperName = "PostErrorReport", WrapperNamespace = "http://www.vendor.example/", IsWrapped = true)]
    public partial class PostErrorReportRequest
    {
        [MessageBodyMember(Namespace = "http://www.vendor.example/", Order = 0)] public string companyName;
        [MessageBodyMember(Namespace = "http://www.vendor.example/", Order = 1)] public string machineName;
        [MessageBodyMember(Namespace = "http://www.vendor.example/", Order = 2)] public string userName;
        [MessageBodyMember(Namespace = "http://www.vendor.example/", Order = 3)] public string exceptionType;
        [MessageBodyMember(Namespace = "http://www.vendor.example/", Order = 4)] public string message;
        [MessageBodyMember(Namespace = "http://www.vendor.example/", Order = 5)] public string stackTrace;
        [MessageBodyMember(Namespace = "http://www.vendor.example/", Order = 6)] public string assemblyName;
        [MessageBodyMember(Namespace = "http://www.vendor.example/", Order = 7)] public string assemblyVersion;
        [MessageBodyMember(Namespace = "http://www.vendor.example/", Order = 8)] public DateTime dateOccurred;
    }

    [MessageContract(WrapperName = "PostErrorReportResponse", WrapperNamespace = "http://www.vendor.example/", IsWrapped = true)]
    public partial class PostErrorReportResponse { }

    public partial class MessageProxySoapClient : ClientBase<MessageProxySoap>, MessageProxySoap
    {
        public MessageProxySoapClient(Binding binding, EndpointAddress remoteAddress) : base(binding, remoteAddress) { }

        GetMessagesResponse MessageProxySoap.GetMessages(GetMessagesRequest request) { return Channel.GetMessages(request); }

        PostMessageResponse MessageProxySoap.PostMessage(PostMessageRequest request) { return Channel.PostMessage(request); }

        PostErrorReportResponse MessageProxySoap.PostErrorReport(PostErrorReportRequest request) { return Channel.PostErrorReport(request); }

        public void PostErrorReport(string companyName, string machineName, string userName, string exceptionType, string message,
            string stackTrace, string assemblyName, string assemblyVersion, DateTime dateOccurred)
        {
            ((MessageProxySoap)this).PostErrorReport(new PostErrorReportRequest
            {
                companyName = companyName, machineName = machineName, userName = userName, exceptionType = exceptionType,
                message = message, stackTrace = stackTrace, assemblyName = assemblyName, assemblyVersion = assemblyVersion,
                dateOccurred = dateOccurred
            });
        }
    }
}
