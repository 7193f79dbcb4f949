/*
 * Declares one lookup: a LinqLayer.Invoice by integer id through a caller-supplied
 * IInvoiceRepository.
 */
using LinqLayer;
using AlneBex.DAL.Repositories;

namespace OTAPI.Module.Services.Invoice
{
  public interface IInvoiceService
  {
    LinqLayer.Invoice GetInvoiceFromRepository(IInvoiceRepository invoiceRepository, int invoiceId);
  }
}
