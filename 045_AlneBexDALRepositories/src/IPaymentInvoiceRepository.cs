using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    /// <summary>
    /// Repository for payment applications to invoices: create and save only.
    /// </summary>
    public interface IPaymentInvoiceRepository : IDisposable
    {
        PaymentInvoice Create();
        void Save(PaymentInvoice item);
        void Save();
    }
}
