/*
 * One payment applied to an invoice: amount, applied date, and APX payment details held as a raw
 * string.
 */
using System;

namespace PortalServiceModel.ViewModels
{
    public class PaymentApplicationDTO
    {
        public int ID { get; set; }
        public int InvoiceID { get; set; }
        public double PaymentAmount { get; set; }
        public string APXPaymentInfo { get; set; }
        public DateTime AppliedDate { get; set; }

        public PaymentApplicationDTO() { }
    }
}
