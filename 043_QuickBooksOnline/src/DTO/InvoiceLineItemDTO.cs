using System.Collections.Generic;

namespace QuickBooksOnline.DTO
{
    /// <summary>
    /// One line of an invoice or payment, with the transactions it is linked to.
    /// </summary>
    public class InvoiceLineItemDTO
    {
        public string Id { get; set; }
        public string Description { get; set; }
        public decimal Amount { get; set; }
        public List<LinkedTxnDTO> LinkedTxn { get; set; }
    }
}
