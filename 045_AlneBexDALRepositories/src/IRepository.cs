using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    /// <summary>
    /// TLinqLayer is the type handed to callers and TLinq2SQL is the LINQ to SQL table type it is
    /// mapped from.
    /// </summary>
    public interface IRepository<TLinqLayer, TLinq2SQL> : IDisposable
    {
        TLinqLayer Create();
        
        void Save(TLinqLayer item);

        /// <summary>
        /// This parameterless overload takes no item, unlike Save(TLinqLayer).
        /// </summary>
        void Save();
        void Delete(TLinqLayer item);


        /// <summary>
        ///     Query a database returning a list of TypeLinqLayer.
        /// </summary>
        /// <param name="query">Database query to execute. The First parameter of the query MUST be of type PelriNorDataContext</param>
        /// <param name="applyAfterCompilation">Apply ordering criteria that is determined at runtime.</param>
        IList<TLinqLayer> Get(
            Expression<Func<PelriNorDataContext, IQueryable<TLinq2SQL>>> query,
            Func<IQueryable<TLinq2SQL>, IQueryable<TLinq2SQL>> applyAfterCompilation = null,
            IOptimizationProfile optimization = null);
    }
}
