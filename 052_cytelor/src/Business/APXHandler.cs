/*
 * Sends APX account and payment-method requests through the injected HTTP client. Uploading
 * account info PUTs the merchant profile and merchant IDs, then posts a separate request that
 * switches the APX portal on, so the two calls always run in that order. Creating a payment method
 * posts the method's fields and returns the integer the client yields. Deleting one sends the
 * method id together with a flag that marks whether the delete came from the portal.
 */
using LinqLayer;
using cytelor.Data;
using cytelor.Http;
using cytelor.ObjectMapping;
using PortalService.ServiceModel;
using Common.Logging;

namespace cytelor.Business
{
    public class APXHandler : IAPXHandler
    {
        private readonly IHttpClient http;
        private readonly IMappingService mapper;
        private readonly IContactHandler contactHandler;
        private readonly IDbContext db;
        private readonly IDbService dbs;
        private readonly ILog logger;

        public APXHandler(
            IHttpClient http,
            IMappingService mapper,
            IContactHandler contactHandler,
            IDbContext db,
            IDbService dbs,
            ILoggerFactoryAdapter loggerFactory)
        {
            this.http = http;
            this.mapper = mapper;
            this.contactHandler = contactHandler;
            this.db = db;
            this.dbs = dbs;
            // GetType() gives the runtime type, so a subclass logs under its own name rather than
            // APXHandler.
            this.logger = loggerFactory.GetLogger(this.GetType());
        }

        public void UploadAPXAccountInfo(string merchantProfileID, string merchantID)
        {
            var response = this.http.Put<string>(new UploadAPXAccountInfoRequest
            {
                apx_merchant_profile_id = merchantProfileID,
                apx_merchant_id = merchantID
            });

            // Runs only after Put returns; if Put throws, the portal toggle is never sent.
            this.ToggleAPXPortal(true);
        }

        public void ToggleAPXPortal(bool apxEnabled)
        {
            var response = this.http.Post<string>(new ToggleAPXPortalRequest
            {
                apx_enabled = apxEnabled,
            });
        }

        public int CreateAPXPaymentMethod(APXPaymentInfo apxPaymentMethod)
        {
            // The integer comes back from the client's Post<int>, so its meaning is whatever the
            // service returns for a created method.
            var createPaymentMethodResponse = this.http.Post<int>(new CreateAPXPaymentMethodRequest
            {
                payment_method_id = apxPaymentMethod.PaymentMethodID,
                payment_type = apxPaymentMethod.PaymentType,
                four_digit_num = apxPaymentMethod.FourDigitNum,
                expiration_date = apxPaymentMethod.ExpirationDate,
                account_name = apxPaymentMethod.AccountName,
                payer_id = apxPaymentMethod.PayerID
            });

            return createPaymentMethodResponse;
        }

        public void DeleteAPXPaymentMethod(string paymentMethodID, bool portalOrigin)
        {
            // Uses the untyped Delete, so no result is taken from the service.
            var deletePaymentMethodResponse = this.http.Delete(new DeleteAPXPaymentMethodRequest
            {
                payment_method_id = paymentMethodID,
                portal_origin = portalOrigin,
            });
        }
    }
}
