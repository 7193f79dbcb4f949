/*
 * Inherits InvoiceDTO and also nests an invoice, adding pay-now and APX tokens.
 */
namespace PortalServiceModel.ViewModels
{
    public class PayNowCheckDTO : InvoiceDTO
    {
        /// <summary>
        /// This hides the inherited PayNowToken, so reading it through an InvoiceDTO reference
        /// returns the base property instead.
        /// </summary>
        public string PayNowToken { get; set; }
        public string APXToken { get; set; }
        public InvoiceDTO invoice { get; set; }

        public PayNowCheckDTO() { }

    }
}
