/*
 * Holds one portal payment, with a single InvoiceId alongside a list of PaymentInvoiceResponse
 * entries in Applications.
 */
using System;
using System.Collections.Generic;
using PortalService.ServiceModel;

namespace cytelor
{
    public class PortalPayment
    {
        public int Id { get; set; }
        public int InvoiceId { get; set; }
        public int UserId { get; set; }
        public decimal Amount { get; set; }
        public string Source { get; set; }
        public string Info { get; set; }
        public DateTime CreatedAt { get; set; }
        public List<PaymentInvoiceResponse> Applications { get; set; }
    }
}
