/*
 * Holds one invoice for a tax entity: number, date, total and balance, the payments applied to it,
 * pay-now link details and an activity history.
 */
using PortalServiceModel.Interfaces;
using System;
using System.Collections.Generic;
using PortalServiceModel.ViewModels;

namespace PortalServiceModel.Classes
{
    public class Invoice: IActivity
    {
        public int ID { get; set; }

        public int TaxEntityID { get; set; }

        public ICollection<PaymentApplication> Payments { get; set; }

        /// <summary>
        /// Stored separately from InvoiceTotal and Payments; nothing here recomputes it from the
        /// applied payments.
        /// </summary>
        public double Balance { get; set; }

        public DateTime InvoiceDate { get; set; }

        public long InvoiceNumber { get; set; }

        public double InvoiceTotal { get; set; }

        public ICollection<Activity> History { get; set; }

        /// <summary>
        /// The pay-now token, URL, expiry date and paid flag form one group; the expiry is a
        /// non-nullable DateTime, so it is never null.
        /// </summary>
        public string PayNowToken { get; set; }
        public string PayNowURL { get; set; }
        public DateTime PayNowExpirationDate { get; set; }
        public bool PayNowIsPaid { get; set; }
    }
}
