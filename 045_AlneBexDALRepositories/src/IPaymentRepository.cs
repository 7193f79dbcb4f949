using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    /// <summary>
    /// Repository for payments: create and save only.
    /// </summary>
    public interface IPaymentRepository : IDisposable
    {
        Payment Create();
        void Save(Payment item);
        void Save();
    }
}
