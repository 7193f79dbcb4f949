/*
 * Contracts to read the caller's company record and to run two authorized POSTs: one makes a new
 * API key and one builds a questionnaire preview from serialized data. Both POSTs reply with a
 * string and set RequiresAuthorization, which GetCompanyRequest leaves unset.
 */
using PortalService.ServiceModel.Interfaces;

namespace PortalService.ServiceModel
{
    #region Requests
    [HttpContract("/me/company", HttpMethods.Get)]
    public class GetCompanyRequest : IGet<CompanyResponse>
    {
    }

    [HttpContract("/me/company/generateApiKey", HttpMethods.Post, RequiresAuthorization = true)]
    public class GenerateApiKeyRequest : IPost<string>
    {
    }

    [HttpContract("/me/company/generateQuestionnairePreview", HttpMethods.Post, RequiresAuthorization = true)]
    public class GenerateQuestionnairePreviewRequest : IPost<string>
    {
        /// <summary>
        /// Carried as an opaque string; this contract puts no format on it.
        /// </summary>
        public string serialized_data { get; set; }
    }
    #endregion

    #region Response
    public class CompanyResponse
    {
        public int id { get; set; }
        public string company_name { get; set; }
        public string address_line1 { get; set; }
        public string address_line2 { get; set; }
        public string city { get; set; }
        public string state { get; set; }
        public string zip { get; set; }
        public string phone { get; set; }
        public string fax { get; set; }
        public string email { get; set; }
        public string website { get; set; }
        /// <summary>
        /// The reply also carries the APX flag and the two merchant ids, which are the same fields
        /// that the APX requests send.
        /// </summary>
        public string api_key { get; set; }
        public bool apx_enabled { get; set; }
        public string apx_merchant_profile_id { get; set; }
        public string apx_merchant_id { get; set; }
    }
    #endregion
}
