/*
 * Queries and saves CustomReports built from ReportsCustom rows through one CustomReportsManager
 * that the injected factory creates. It has no Create or Delete. Save(item) sends one report to
 * the manager, and Save() calls the manager with no item.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    public class CustomReportsRepository : ICustomReportsRepository
    {
        private CustomReportsManager customReportsManager;

        CustomReportsManager CustomReportsManager
        {
            get { return customReportsManager; }
        }

        public CustomReportsRepository(Func<CustomReportsManager> customReportsManagerFactory)
        {
            customReportsManager = customReportsManagerFactory();
        }

        public void Dispose()
        {
            // The field is null afterwards, so Get or Save would throw.
            customReportsManager.Dispose();
            customReportsManager = null;
        }

        public IList<LinqLayer.CustomReports> Get(Expression<Func<LinqLayer.PelriNorDataContext, IQueryable<LinqLayer.ReportsCustom>>> query, Func<IQueryable<LinqLayer.ReportsCustom>, IQueryable<LinqLayer.ReportsCustom>> applyAfterCompile, IOptimizationProfile optimization)
        {
            // A null optimization profile passes null options through.
            return CustomReportsManager.LoadQuery(query, applyAfterCompile, optimization != null ? optimization.Options : null);
        }

        public void Save(LinqLayer.CustomReports item)
        {
            // This reads the field directly rather than going through the property, and both give
            // the same manager.
            customReportsManager.Save(item);
        }

        public void Save()
        {
            customReportsManager.Save();
        }
    }
}
