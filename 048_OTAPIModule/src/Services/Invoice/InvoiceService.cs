/*
 * Fetches one invoice by id through a repository that the caller supplies and owns.
 */
using System.Linq;
using LinqLayer;
using AlneBex.DAL;
using AlneBex.DAL.Repositories;

namespace OTAPI.Module.Services.Invoice
{
    public class InvoiceService : IInvoiceService
    {
        public LinqLayer.Invoice GetInvoiceFromRepository(IInvoiceRepository invoiceRepository, int invoiceId)
        {                                                                         
            // Yields the first match, or the default when no invoice has this id.
            return invoiceRepository.Get(x => x.tblInvoices.Where(y => y.fldInvoiceID == invoiceId)).FirstOrDefault();
        }
    }
}
