/*
 * Declares firm-level operations: whether the portal is enabled and the API token authenticated;
 * the firm's sub-domain, logo extension and settings URL; sub-domain validation with an error text
 * returned by ref; creating and deleting the firm; and managing its APX fields.
 */
using LinqLayer;
using Ninject;
using PortalServiceModel.ViewModels;
using RestSharp;
using Newtonsoft.Json;
using NLog;

namespace Portal2.Services
{
    public interface IFirmService
    {
        bool IsPortal2Enabled();
        bool IsAPITokenAuthenticated();
        string GetSubDomain();
        string GetLogoExt();
        string GetSettingsURL();
        bool ValidateSubDomain(string SubDomain, ref string validateErrorString);
        string Create(MyCompany myCompany);
        bool Delete();
        bool IsAPXEnabled();
        bool UpdateAPXSurchargeClient(bool surchargeClient);
        bool UploadAPXInfo(string merchantProfileID, string merchantID, bool apx2Enabled);
        bool DeleteAPXInfo();
        bool UpdateAPXFields(string merchantID);
    }
}
