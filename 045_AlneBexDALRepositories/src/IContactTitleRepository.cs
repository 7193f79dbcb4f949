using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    /// <summary>
    /// Repository for contact titles: create and read only.
    /// </summary>
    public interface IContactTitleRepository : IDisposable
    {
        ContactTitle Create();
        IList<ContactTitle> Get(
            Expression<Func<PelriNorDataContext, IQueryable<valTblTitle>>> query,
            Func<IQueryable<valTblTitle>, IQueryable<valTblTitle>> applyAfterCompilation = null,
            IOptimizationProfile optimization = null);
    }
}
