/*
 * Exposes one POST route, otapi/apx/PayNow, which binds a pay-now request from the body and passes
 * its PaymentPayNow part to the payment service. The startup hook lets this POST through without a
 * bearer token.
 */
using System;
using Nancy;
using Nancy.ModelBinding;
using OTAPI.Module.Services.Payment;
using AlneBex.ServiceModel.Http.Requests.OTAPI.Payment;

namespace OTAPI.Module.Module
{
    // Module for routing into the APX Data Access Layer
    public class APXModule : NancyModule
    {
        private readonly IPaymentService _paymentService;

        public APXModule(IPaymentService paymentService) : base("otapi/apx")
        {
            _paymentService = paymentService;

            #region POST /otapi/apx/paynow

            Post["/PayNow"] = args =>
            {
                try
                {
                    var request = this.Bind<CreatePayNowPaymentRequest>();
                    _paymentService.CreatePayNowPayment(request.PaymentPayNow);
                    return HttpStatusCode.OK;
                }
                catch (Exception ex)
                {
                    // The handler catches binding and service failures itself and answers 400 with
                    // the message as reason phrase, so they never reach the pipeline's error hook.
                    return new Response { StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message };
                }
            };

            #endregion
        }
    }
}
