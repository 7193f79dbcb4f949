/*
 * Declares one operation that takes a PaymentPayNowModel and returns nothing.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Payment;

namespace OTAPI.Module.Services.Payment
{
  public interface IPaymentService
  {
    void CreatePayNowPayment(PaymentPayNowModel paymentPayNowModel);
  }
}
