/*
 * Payment and invoice IDs that identify a payment application to delete.
 */
namespace PortalServiceModel.ViewModels
{
    public class DeletePaymentApplicationDTO
    {
        public int PaymentID { get; set; }
        public int InvoiceID { get; set; }

        public DeletePaymentApplicationDTO() { }
    }
}
