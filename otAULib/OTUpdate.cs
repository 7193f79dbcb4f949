using System.Runtime.Serialization;
using System.ServiceModel;

namespace otAULib.OTUpdate
{
    /// <summary>
    /// A package the update service holds for an application.
    /// </summary>
    [DataContract(Namespace = "http://tempuri.org/")]
    public class UpdateInfo
    {
        [DataMember(Order = 0)] public string ApplicationName { get; set; }
        [DataMember(Order = 1)] public string Version { get; set; }
        [DataMember(Order = 2)] public string DownloadUrl { get; set; }
    }

    [ServiceContract(Namespace = "http://tempuri.org/")]
    public interface UpdateRequestSoap
    {
        /// <summary>
        /// Null when the service holds no package for the application.
        /// </summary>
        [OperationContract(Action = "http://tempuri.org/GetLatest", ReplyAction = "*")]
        UpdateInfo GetLatest(string appName);
    }
}
