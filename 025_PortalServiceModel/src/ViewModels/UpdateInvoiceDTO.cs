/*
 * Invoice fields to update, matching InvoiceDTO without PayNowToken, DownloadURL and Payments.
 */
using System;

namespace PortalServiceModel.ViewModels
{
    public class UpdateInvoiceDTO
    {
        public int ID { get; set; }
        public int TaxEntityID { get; set; }
        public double Balance { get; set; }
        public DateTime InvoiceDate { get; set; }
        public long InvoiceNumber { get; set; }
        public double InvoiceTotal { get; set; }
        public string PayNowURL { get; set; }
        /// <summary>
        /// This is a string here, whereas InvoiceDTO holds a bool, so values must be converted
        /// between the two.
        /// </summary>
        public string PayNowIsPaid { get; set; }
        public DateTime PayNowExpirationDate { get; set; }

        public UpdateInvoiceDTO() { }
    }
}
