/*
 * Full invoice view: total and balance, invoice date and number, pay-now link state and token,
 * download URL, and the payments applied to it.
 */
using PortalServiceModel.Classes;
using System;
using System.Collections.Generic;

namespace PortalServiceModel.ViewModels
{
    public class InvoiceDTO
    {
        public int ID { get; set; }
        public int TaxEntityID { get; set; }
        public double Balance { get; set; }
        public DateTime InvoiceDate { get; set; }
        public long InvoiceNumber { get; set; }
        public double InvoiceTotal { get; set; }
        public string PayNowURL { get; set; }
        public bool PayNowIsPaid { get; set; }
        public DateTime PayNowExpirationDate { get; set; }
        public string PayNowToken { get; set; }
        public string DownloadURL { get; set; }
        /// <summary>
        /// Holds PaymentApplication entities, not PaymentApplicationDTO objects, and stays null
        /// until it is assigned.
        /// </summary>
        public ICollection<PaymentApplication> Payments { get; set; }

        public InvoiceDTO() { }
    }
}
