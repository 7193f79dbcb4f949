/*
 * Creates and saves PaymentInvoice items through one PaymentInvoiceManager made by the injected
 * factory, and offers no Get or Delete. Save(item) passes one item, Save() passes none, and
 * Dispose releases the manager and clears the field.
 */
using System;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    public class PaymentInvoiceRepository : IPaymentInvoiceRepository
    {
        private PaymentInvoiceManager _paymentInvoiceManager;

        PaymentInvoiceManager PaymentInvoiceManager
        {
            get { return _paymentInvoiceManager; }
        }

        public PaymentInvoiceRepository(Func<PaymentInvoiceManager> paymentInvoiceManagerFactory)
        {
            _paymentInvoiceManager = paymentInvoiceManagerFactory();
        }

        public PaymentInvoice Create()
        {
            return PaymentInvoiceManager.AddNew();
        }

        public void Dispose()
        {
            // After this the field is null, so Create or Save would throw.
            _paymentInvoiceManager.Dispose();
            _paymentInvoiceManager = null;
        }

        public void Save(PaymentInvoice item)
        {
            PaymentInvoiceManager.Save(item);
        }

        public void Save()
        {
            PaymentInvoiceManager.Save();
        }
    }
}
