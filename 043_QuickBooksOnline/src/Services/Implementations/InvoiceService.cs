/*
 * Validates and creates invoices, and finds existing ones by document number and customer.
 * CreateInvoice first scrubs and checks the transaction, then refuses to add one that GetInvoice
 * already finds, and only then calls Add on the data service.
 */
using System;
using System.Linq;
using Intuit.Ipp.Data;
using Intuit.Ipp.QueryFilter;
using QuickBooksOnline.Services.Interfaces;

namespace QuickBooksOnline.Services.Implementations
{
  public class InvoiceService : IInvoiceService
  {
    private readonly Intuit.Ipp.DataService.DataService _dataService;
    private readonly QueryService<Invoice> _invoiceQueryService;
    private readonly IAuthService _authService;

    public InvoiceService()
    {
      _authService = new AuthService();
      _invoiceQueryService = _authService.GetQueryService<Invoice>();
      _dataService = _authService.GetDataService();
    }

    public Invoice CreateInvoice(Invoice invoice)
    {
      // Runs before the duplicate check and clears Id and SyncToken on the passed invoice, so the
      // caller's object is changed even when creation later throws.
      ValidateTransaction(invoice);

      if (GetInvoice(invoice) != null)
      {
        throw new Exception("This invoice already exists in QuickBooks Online");
      }

      return _dataService.Add(invoice);
    }

    /// <summary>
    /// Takes the SalesTransaction base type, so any sales document with a customer and lines can be
    /// checked. Clearing Id and SyncToken makes Add treat the transaction as a new record.
    /// </summary>
    private static void ValidateTransaction(SalesTransaction transaction)
    {
      if (!string.IsNullOrEmpty(transaction.Id))
      {
        transaction.Id = null;
      }

      if (!string.IsNullOrEmpty(transaction.SyncToken))
      {
        transaction.SyncToken = null;
      }

      if (string.IsNullOrEmpty(transaction.CustomerRef.Value))
      {
        throw new Exception("The contact attached to this transaction is not synced with QuickBooks Online.");
      }

      if (transaction.Line.Length == 0)
      {
        throw new Exception("A minimum of 1 line item is required to sync a transaction to QuickBooks Online");
      }

      transaction.Line.ToList().ForEach(lineItem =>
      {
        if (lineItem.AnyIntuitObject != null)
        {
          // Lines with any other kind of detail pass without checks.
          if (lineItem.AnyIntuitObject is SalesItemLineDetail) // This looks only for Work Code (SalesItemLineDetail) elements of the line item 
          {
            var lineItemLineDetail = (SalesItemLineDetail) lineItem.AnyIntuitObject;
            if (string.IsNullOrEmpty(lineItemLineDetail.ItemRef.Value))
            {
              throw new Exception($"The work code - {lineItemLineDetail.ItemRef.name} is not syncd to QuickBooks Online");
            }
          }
        }
      });
    }

    public Invoice GetInvoice(Invoice invoice)
    {
      // Quotes are backslash-escaped; a null DocNumber or customer value interpolates as an empty
      // string, so the query then matches against ''.
      string docNumber = invoice.DocNumber?.Replace("'", @"\'");
      string customerRef = invoice.CustomerRef.Value?.Replace("'", @"\'");
      var qbInvoice = _invoiceQueryService.ExecuteIdsQuery($"SELECT * FROM Invoice WHERE DocNumber='{docNumber}' AND CustomerRef='{customerRef}'").FirstOrDefault();


      if (qbInvoice != null)
      {
        // Keeps only the lines that carry an Id.
        qbInvoice.Line = qbInvoice.Line.Where(x => x.Id != null).ToArray();
      }

      return qbInvoice;
    }
  }
}
