using System;
using System.Linq;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories.DbContext
{
    /// <summary>
    /// Untyped persistence surface used by the repositories; Save and Delete accept any object, so
    /// type errors appear only at runtime.
    /// </summary>
    public interface IDbContext : IDisposable
    {
        void Delete(object item);
        void Flush();
        /// <summary>
        /// The query receives the PelriNorDataContext and may take optional eager-load settings.
        /// </summary>
        IQueryable<T> Get<T>(Expression<Func<PelriNorDataContext, IQueryable<T>>> query, IOptimizationProfile optimizations = null);
        T New<T>();
        void Save(object item);
        void Save();
    }
}
