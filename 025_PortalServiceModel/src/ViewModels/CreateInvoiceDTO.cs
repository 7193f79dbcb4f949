/*
 * Fields for a new invoice on a tax entity, including the pay-now link, its token and its expiry.
 */
using System;

namespace PortalServiceModel.ViewModels
{
    public class CreateInvoiceDTO
    {
        public int TaxEntity_ID { get; set; }
        /// <summary>
        /// Balance and total are doubles, so exact equality checks on them can fail after
        /// arithmetic.
        /// </summary>
        public double Balance { get; set; }
        public DateTime InvoiceDate { get; set; }
        public long InvoiceNumber { get; set; }
        public double InvoiceTotal { get; set; }
        public string PayNowURL { get; set; }
        public string PayNowToken { get; set; }
        /// <summary>
        /// This is not nullable, so when left unset it holds DateTime.MinValue.
        /// </summary>
        public DateTime PayNowExpirationDate { get; set; }

        public CreateInvoiceDTO() { }
    }
}
