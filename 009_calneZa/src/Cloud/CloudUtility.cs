/*
 * Builds a WCF client for the e-signature web service and uses it to register the local company
 * with that service. GetESignServiceURL takes the endpoint from a registry setting, or the
 * built-in default. GetESignServiceClient turns transport security on or off from that URL and
 * raises the message size limits. AddCompanyRecordIfNotExists fills a Company record from the
 * cached company data and sends it through a new client. DocumentUploadFailedException is a plain
 * exception that only carries a message.
 */
using System;
using System.Linq;
using System.Runtime.Serialization.Json;
using System.ServiceModel;

namespace calneZa.Cloud
{
    public class DocumentUploadFailedException : Exception
    {
        public DocumentUploadFailedException(string message) : base(message) { }
    }

    public class CloudUtility
    {
        private const string DefaultESignServiceURL = @"https://esignapi.signing-portal.example/v2/EsignService.svc";

        private const string ESignService_HttpBinding_Name = "EsignService_HttpBinding";
        private const string ESignService_HttpBinding_Secure_Name = "EsignService_HttpBinding_Secure";

        public static string GetESignServiceURL()
        {
            // The default is passed as the lookup fallback and checked again below, so a stored
            // value that is empty or only whitespace also yields the default URL.
            string retVal = LinqLayer.RegistrySettings.GetRegistryValue<string>("ESignServiceURL", DefaultESignServiceURL);
            if (!string.IsNullOrWhiteSpace(retVal))
                return retVal;
            return DefaultESignServiceURL;
        }

        public static eSign.EsignServiceClient GetESignServiceClient()
        {
            string serviceURL = GetESignServiceURL();

            BasicHttpBinding binding = new BasicHttpBinding();

            if (serviceURL.ToLower().Contains(@"https:"))
            {
                binding.Name = ESignService_HttpBinding_Secure_Name;
                binding.Security.Mode = BasicHttpSecurityMode.Transport;
                binding.Security.Transport.ClientCredentialType = HttpClientCredentialType.None;
            }
            else
            {
                binding.Name = ESignService_HttpBinding_Name;
                binding.Security.Mode = BasicHttpSecurityMode.None;
            };
            // Message, buffer and reader quotas are raised to Int32.MaxValue so that large
            // documents and responses are not rejected by the binding's smaller default limits.
            binding.MaxReceivedMessageSize = 2147483647;
            binding.MaxBufferSize = Int32.MaxValue;
            binding.MaxBufferPoolSize = 2147483647;
            binding.ReaderQuotas.MaxArrayLength = Int32.MaxValue;
            binding.ReaderQuotas.MaxStringContentLength = Int32.MaxValue;

            return new eSign.EsignServiceClient(binding, new EndpointAddress(serviceURL));
        }

        public static void AddCompanyRecordIfNotExists()
        {
            var client = CloudUtility.GetESignServiceClient();

            // Company details come from cache entry 0 and its two company records. The integer ID
            // field comes from the prodCode column looked up for company ID 0.
            LinqLayer.MyCompany my = LinqLayer.MyCompany.get_Cache(0);
            eSign.Company postCompany = new eSign.Company()
            {
                company_name = my.MyCompany1.CompanyName,
                subscription_type = 0,
                campaign_monitor_id = "",
                LemonstandID = (int)LinqLayer.Utility.nz(LinqLayer.Utility.DLookup("prodCode", "tblMyCompanyInfo2", "fldCompanyID = 0"), 0),
                address_line_1 = my.MyCompany1.AddressLine1,
                address_line_2 = my.MyCompany1.AddressLine2,
                city = my.MyCompany1.City,
                state = my.MyCompany1.State,
                zip = my.MyCompany1.Zip,
                phone = my.MyCompany1.VoicePhone1,
                fax = my.MyCompany1.FaxPhone,
                email = "",
                website = "",
                api_key = my.MyCompany2.PortalApiKey
            };

            client.AddCompanyRecordIfNotExists(postCompany);
        }
    }
}
