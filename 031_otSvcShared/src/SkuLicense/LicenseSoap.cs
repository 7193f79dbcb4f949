using System;
using System.CodeDom.Compiler;
using System.ServiceModel;

namespace otSvcShared.SkuLicense
{
    /// <remarks />
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [ServiceContractAttribute(Namespace="https://license.vendor.example/", ConfigurationName="SkuLicense.LicenseSoap")]
    public interface LicenseSoap
    {
        [OperationContractAttribute(Action="https://license.vendor.example/GetLicense", ReplyAction="*")]
        GetLicenseResponse GetLicense(GetLicenseRequest request);
        
        [OperationContractAttribute(Action="https://license.vendor.example/GetLicenseForSku", ReplyAction="*")]
        GetLicenseForSkuResponse GetLicenseForSku(GetLicenseForSkuRequest request);
    }
}
