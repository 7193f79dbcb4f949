/*
 * Tax entity and invoice IDs that identify the invoice to delete.
 */
namespace PortalServiceModel.ViewModels
{
    public class DeleteInvoiceDTO
    {
        public int TaxEntity_ID { get; set; }
        public int InvoiceID { get; set; }

        public DeleteInvoiceDTO() { }
    }
}
