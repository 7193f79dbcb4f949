/*
 * Request and response shapes for the APX payment settings under /me. A PUT stores the merchant
 * profile and merchant ids, and a POST toggles the feature with both flags in the route. A POST
 * and a DELETE handle stored payment methods, and a GET returns one method by integer id. Each
 * request pairs an HttpContract route and verb with an interface; where that interface is generic,
 * its type argument is the reply type.
 */
using PortalService.ServiceModel.Interfaces;

namespace PortalService.ServiceModel
{
    #region Requests
    [HttpContract("/me/apx", HttpMethods.Put)]
    public class UploadAPXAccountInfoRequest : IPut<string>
    {
        public string apx_merchant_profile_id { get; set; }

        public string apx_merchant_id { get; set; }
    }

    /// <summary>
    /// Both booleans are route segments, so a client writes them into the path and not into a body.
    /// </summary>
    [HttpContract("/me/apx/{apx_enabled}/{portal_origin}", HttpMethods.Post)]
    public class ToggleAPXPortalRequest : IPost<string>
    {
        public bool apx_enabled { get; set; }

        public bool portal_origin { get; set; }
    }

    [HttpContract("/me/apx_payment_method", HttpMethods.Post)]
    public class CreateAPXPaymentMethodRequest : IPost<int>
    {
        public string payment_method_id { get; set; }
        public string payment_type { get; set; }
        public string four_digit_num { get; set; }
        public string expiration_date { get; set; }
        public string account_name { get; set; }
        public string payer_id { get; set; }
        public bool portal_origin { get; set; }
        public bool save_id { get; set; }
    }

    /// <summary>
    /// A delete is keyed by the string payment_method_id, but GetAPXPaymentMethodRequest looks a
    /// method up by its integer id.
    /// </summary>
    [HttpContract("/me/apx_payment_method/{payment_method_id}/{portal_origin}", HttpMethods.Delete)]
    public class DeleteAPXPaymentMethodRequest : IDelete
    {
        public string payment_method_id { get; set; }
        public bool portal_origin { get; set; }
    }

    [HttpContract("/me/apx/{id}", HttpMethods.Get)]
    public class GetAPXPaymentMethodRequest : IGet<APXPaymentMethodResponse>
    {
        public int id { get; set; }
    }
    #endregion

    #region Response
    public class APXPaymentMethodResponse
    {
        public int id { get; set; }
        public string payment_method_id { get; set; }
        public string payment_type { get; set; }
        public string four_digit_num { get; set; }
        /// <summary>
        /// This member is named exp_date here but expiration_date on CreateAPXPaymentMethodRequest.
        /// </summary>
        public string exp_date { get; set; }
        public string account_name { get; set; }
        public string payer_id { get; set; }
    }
    #endregion
}
