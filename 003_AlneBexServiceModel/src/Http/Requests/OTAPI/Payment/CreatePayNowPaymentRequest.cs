/*
 * Posts a PaymentPayNowModel, held in PaymentPayNow, to otapi/apx/PayNow and expects the same
 * model type back.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Payment;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Payment
{
    [RequestRoute("otapi/apx/PayNow")]
    public class CreatePayNowPaymentRequest : IPost<PaymentPayNowModel>
    {
        public PaymentPayNowModel PaymentPayNow { get; set; }
    }
}
