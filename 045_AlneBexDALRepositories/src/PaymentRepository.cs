/*
 * Creates and saves Payment items through one PaymentManager that the injected factory builds
 * once. There is no Get or Delete. After Dispose the cleared field makes further calls fail.
 */
using System;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    public class PaymentRepository : IPaymentRepository
    {
        private PaymentManager _paymentManager;

        PaymentManager PaymentManager
        {
            get { return _paymentManager; }
        }

        public PaymentRepository(Func<PaymentManager> paymentManagerFactory)
        {
            _paymentManager = paymentManagerFactory();
        }

        public Payment Create()
        {
            return PaymentManager.AddNew();
        }

        public void Dispose()
        {
            _paymentManager.Dispose();
            _paymentManager = null;
        }

        public void Save(Payment item)
        {
            PaymentManager.Save(item);
        }

        public void Save()
        {
            // Saves with no item, unlike Save(Payment).
            PaymentManager.Save();
        }
    }
}
