/*
 * Runs queries over tblInvoice rows, plus creation, deletion and saves, through one
 * InvoiceManager. It also adds PayNowCreatePayment, which hands an invoice together with a payment
 * status response and a history response to the manager in a single call. All members share that
 * manager until Dispose.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    /// <summary>
    /// Wraps one InvoiceManager made once by the factory.
    /// </summary>
    public class InvoiceRepository : IInvoiceRepository
    {
        private InvoiceManager _invoiceManager;

        InvoiceManager InvoiceManager
        {
            get { return _invoiceManager; }
        }

        public InvoiceRepository(Func<InvoiceManager> invoiceManagerFactory)
        {
            _invoiceManager = invoiceManagerFactory();
        }

        public IList<LinqLayer.Invoice> Get(Expression<Func<PelriNorDataContext, IQueryable<tblInvoice>>> query, Func<IQueryable<LinqLayer.tblInvoice>, IQueryable<LinqLayer.tblInvoice>> applyAfterCompilation, IOptimizationProfile optimization)
        {
            // A null optimization profile sends null options. Any other profile sends its Options.
            return InvoiceManager.LoadQuery(query, applyAfterCompilation, optimization != null ? optimization.Options : null);
        }

        public Invoice Create()
        {
            return InvoiceManager.AddNew();
        }

        public void Delete(Invoice item)
        {
            InvoiceManager.Delete(item);
        }

        public void Save()
        {
            InvoiceManager.Save();
        }

        public void Save(LinqLayer.Invoice item)
        {
            InvoiceManager.Save(item);
        }

        public void PayNowCreatePayment(Invoice item, PaymentStatusItemResponse payNowPayment, APXPayNowHistoryResponse payNowHistory)
        {
            // The three arguments go through unchanged, and the manager decides what is recorded
            // from them.
            InvoiceManager.PayNowCreatePayment(item, payNowPayment, payNowHistory);
        }

        public void Dispose()
        {
            // Afterwards the field is null, so any later call on this repository throws.
            _invoiceManager.Dispose();
            _invoiceManager = null;
        }
    }
}
