using System;
using System.CodeDom.Compiler;
using System.ServiceModel;

namespace otSvcShared.Licensing
{
    /// <remarks />
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [ServiceContractAttribute(Namespace="http://www.vendor.example/", ConfigurationName="Licensing.advRegSvcSoap")]
    public interface advRegSvcSoap
    {
        [OperationContractAttribute(Action="http://www.vendor.example/GetRegistrationInfo", ReplyAction="*")]
        GetRegistrationInfoResponse GetRegistrationInfo(GetRegistrationInfoRequest request);
    }
}
