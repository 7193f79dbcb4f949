using System.ServiceModel;

namespace otSvcShared.Licensing
{
    [MessageContract(WrapperName = "GetRegistrationInfo", WrapperNamespace = "http://www.vendor.example/", IsWrapped = true)]
    public partial class GetRegistrationInfoRequest { }

    [MessageContract(WrapperName = "GetRegistrationInfoResponse", WrapperNamespace = "http://www.vendor.example/", IsWrapped = true)]
    public partial class GetRegistrationInfoResponse { }
}
