/*
 * Names an invoice by id and gives an account number for a pay-now payment.
 */
namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.Payment
{
    public class PaymentPayNowModel
    {
        public int InvoiceId { get; set; }
        public string AccountNumber { get; set; }
    }
}
