using System.ServiceModel;

namespace otSvcShared.SkuLicense
{
    [MessageContract(WrapperName = "GetLicense", WrapperNamespace = "https://license.vendor.example/", IsWrapped = true)]
    public partial class GetLicenseRequest { }

    [MessageContract(WrapperName = "GetLicenseResponse", WrapperNamespace = "https://license.vendor.example/", IsWrapped = true)]
    public partial class GetLicenseResponse { }

    [MessageContract(WrapperName = "GetLicenseForSku", WrapperNamespace = "https://license.vendor.example/", IsWrapped = true)]
    public partial class GetLicenseForSkuRequest { }

    [MessageContract(WrapperName = "GetLicenseForSkuResponse", WrapperNamespace = "https://license.vendor.example/", IsWrapped = true)]
    public partial class GetLicenseForSkuResponse { }
}
