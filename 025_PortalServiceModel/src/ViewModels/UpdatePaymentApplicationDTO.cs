/*
 * Changes to an existing payment application, limited to amount and applied date, with no APX
 * payment info.
 */
using System;

namespace PortalServiceModel.ViewModels
{
    public class UpdatePaymentApplicationDTO
    {
        public int ID { get; set; }
        public int InvoiceID { get; set; }
        public double PaymentAmount { get; set; }
        public DateTime AppliedDate { get; set; }

        public UpdatePaymentApplicationDTO() { }
    }
}
