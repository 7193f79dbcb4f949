using System;
using System.CodeDom.Compiler;
using System.ServiceModel;

namespace otSvcShared.AutoUpdate
{
    /// <remarks />
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [ServiceContractAttribute(ConfigurationName="AutoUpdate.UpdateRequestSoap")]
    public interface UpdateRequestSoap
    {
        [OperationContractAttribute(Action="http://tempuri.org/GetLatest", ReplyAction="*")]
        GetLatestResponse GetLatest(GetLatestRequest request);
    }
}
