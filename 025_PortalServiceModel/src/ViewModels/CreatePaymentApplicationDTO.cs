/*
 * Records a payment applied to an invoice: amount, date, and APX payment info held as a string
 * rather than the APXPaymentInfo type.
 */
using System;

namespace PortalServiceModel.ViewModels
{
    public class CreatePaymentApplicationDTO
    {
        public int InvoiceID { get; set; }
        public double PaymentAmount { get; set; }
        public DateTime AppliedDate { get; set; }
        public string APXPaymentInfo { get; set; }

        public CreatePaymentApplicationDTO() { }
    }
}
