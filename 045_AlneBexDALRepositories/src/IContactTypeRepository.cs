using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    /// <summary>
    /// Repository for contact types: create and read only.
    /// </summary>
    public interface IContactTypeRepository : IDisposable
    {
        ContactType Create();
        IList<ContactType> Get(
            Expression<Func<PelriNorDataContext, IQueryable<valTblContactType>>> query,
            Func<IQueryable<valTblContactType>, IQueryable<valTblContactType>> applyAfterCompilation = null,
            IOptimizationProfile optimization = null);
    }
}
