namespace QuickBooksOnline.DTO.Invoice_Related
{
    /// <summary>
    /// data transfer object that contains all the payload information to write an InvoiceLineItemWorkCodeDetail to quickbooks
    /// </summary>
    public class InvoiceLineItemWorkCodeDetailDTO
    {
        public QBOReferenceTypeDTO ItemRef { get; set; }
        public double UnitPrice { get; set; }
        public double Qty { get; set; }
    }
}
