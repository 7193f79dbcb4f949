/*
 * Declares the invoice repository: generic invoice operations plus creating a payment from pay-now
 * results.
 */
using System;
using LinqLayer;

namespace AlneBex.DAL.Repositories
{
    public interface IInvoiceRepository : IRepository<Invoice,tblInvoice>, IDisposable
    {
        void PayNowCreatePayment(Invoice item, PaymentStatusItemResponse payNowItem, APXPayNowHistoryResponse payNowHistory);
    }
}
