using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    /// <summary>
    /// Repository for saved custom reports, mapped onto ReportsCustom rows: read and save only.
    /// </summary>
    public interface ICustomReportsRepository : IDisposable
    {
        IList<CustomReports> Get(
            Expression<Func<PelriNorDataContext, IQueryable<ReportsCustom>>> query,
            Func<IQueryable<ReportsCustom>, IQueryable<ReportsCustom>> applyAfterCompilation = null,
            IOptimizationProfile optimization = null);
        void Save(CustomReports item);
        void Save();
    }
}
