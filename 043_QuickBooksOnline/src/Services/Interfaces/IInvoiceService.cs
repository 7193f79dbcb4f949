/*
 * Synchronous contract for fetching and creating QuickBooks Online invoices; InvoiceController
 * calls CreateInvoice.
 */
using Intuit.Ipp.Data;
using Intuit.Ipp.QueryFilter;

namespace QuickBooksOnline.Services.Interfaces
{
    public interface IInvoiceService
    {
        Invoice GetInvoice(Invoice invoice);
        Invoice CreateInvoice(Invoice invoice);
    }
}
