/*
 * Records one payment amount applied to an invoice, found by InvoiceID, with the date applied, the
 * APX payment details as one string, and a history.
 */
using PortalServiceModel.Interfaces;
using System;
using System.Collections.Generic;
using PortalServiceModel.ViewModels;

namespace PortalServiceModel.Classes
{
    public class PaymentApplication: IActivity
    {
        public int ID { get; set; }

        public int InvoiceID { get; set; }

        public double PaymentAmount { get; set; }

        public string APXPaymentInfo { get; set; }

        public DateTime AppliedDate { get; set; }

        public ICollection<Activity> History { get; set; }
    }
}
