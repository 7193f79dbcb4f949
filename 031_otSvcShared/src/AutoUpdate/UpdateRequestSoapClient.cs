using System.Runtime.Serialization;
using System.ServiceModel;
using System.ServiceModel.Channels;

namespace otSvcShared.AutoUpdate
{
    /// <summary>
    /// The latest package the update service holds for an application.
    /// </summary>
    [DataContract(Namespace = "http://tempuri.org/")]
    public partial class UpdateInfo
    {
        [DataMember(Order = 0)] public string ApplicationName { get; set; }
        [DataMember(Order = 1)] public string Version { get; set; }
        [DataMember(Order = 2)] public string DownloadUrl { get; set; }
    }

    [MessageContract(WrapperName = "GetLatest", WrapperNamespace = "http://tempuri.org/", IsWrapped = true)]
    public partial class GetLatestRequest
    {
        [MessageBodyMember(Namespace = "http://tempuri.org/", Order = 0)] public string appName;
    }

    [MessageContract(WrapperName = "GetLatestResponse", WrapperNamespace = "http://tempuri.org/", IsWrapped = true)]
    public partial class GetLatestResponse
    {
        [MessageBodyMember(Namespace = "http://tempuri.org/", Order = 0)] public UpdateInfo GetLatestResult;
    }

    public partial class UpdateRequestSoapClient : ClientBase<UpdateRequestSoap>, UpdateRequestSoap
    {
        public UpdateRequestSoapClient(Binding binding, EndpointAddress remoteAddress) : base(binding, remoteAddress) { }

        GetLatestResponse UpdateRequestSoap.GetLatest(GetLatestRequest request)
        {
            return Channel.GetLatest(request);
        }

        /// <summary>
        /// Null when the service holds no package for the application.
        /// </summary>
        public UpdateInfo GetLatest(string appName)
        {
            return ((UpdateRequestSoap)this).GetLatest(new GetLatestRequest { appName = appName }).GetLatestResult;
        }
    }
}
