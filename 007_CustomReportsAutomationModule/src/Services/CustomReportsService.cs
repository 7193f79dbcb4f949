/*
 * Reads and updates custom report records. Each read gets a fresh repository from the injected
 * factory and disposes it once the filtered list or single match has been materialised. The update
 * goes through ReportManager instead: it builds a manager for the source report's group, loads the
 * target report by ID, copies only the automation settings across and saves it.
 */
using Common.Logging;
using LinqLayer;
using AlneBex.DAL.Repositories;
using System;
using System.Collections.Generic;
using System.Linq;

namespace CustomReportsAutomation.Module.Services
{
    public class CustomReportsService : ICustomReportsService
    {
        private readonly Func<ICustomReportsRepository> _customReportsFactory;

        private readonly ILog _logger;

        public CustomReportsService(Func<ICustomReportsRepository> customReportsFactory, ILoggerFactoryAdapter loggerFactory)
        {
            _customReportsFactory = customReportsFactory;
            _logger = loggerFactory.GetLogger(this.GetType());
        }

        /// <summary>
        /// A null predicate means no filter. Because the predicate is a Func rather than an
        /// expression, Where runs in memory over whatever Get yields, and ToList finishes inside
        /// the using block, before the repository is disposed.
        /// </summary>
        public List<CustomReports> GetCustomReports(Func<CustomReports, bool> predicate = null)
        {
            using (var customReportRepo = _customReportsFactory.Invoke())
            {
                return customReportRepo.Get(db => db.ReportsCustoms)
                    .Where(predicate ?? (x => true))
                    .ToList();
            }
       }

        /// <summary>
        /// Returns null when nothing matches, and the first match when several do.
        /// </summary>
        public CustomReports GetCustomReport(Func<CustomReports, bool> predicate)
        {
            using (var customReportRepo = _customReportsFactory.Invoke())
            {
                return customReportRepo.Get(db => db.ReportsCustoms).Where(predicate).FirstOrDefault();
            }
        }

        /// <summary>
        /// Only AutomationSettings is taken from soruceReport; every other field keeps the value
        /// stored for customReportID. The group byte chooses the ReportManager, whose
        /// GetCustomReport and Save perform the load and the write.
        /// </summary>
        public void updateCustomReport(CustomReports soruceReport, int customReportID)
        {
            ReportManager report = null;
            // The five groups listed are another product's; this product's groups are numbered as
            // ReportManager.Group and take the default.
            switch (soruceReport.Group)
            {
                case (byte)ReportManager.Group.SALESMIX:
                    report = new ReportManager(ReportManager.Group.SALESMIX);
                    break;
                case (byte)ReportManager.Group.SALES_COST:
                    report = new ReportManager(ReportManager.Group.SALES_COST);
                    break;
                case (byte)ReportManager.Group.ROOMSATISFACTION:
                    report = new ReportManager(ReportManager.Group.ROOMSATISFACTION);
                    break;
                case (byte)ReportManager.Group.SALES_COMPARE:
                    report = new ReportManager(ReportManager.Group.SALES_COMPARE);
                    break;
                case (byte)ReportManager.Group.PRODUCTIVITY:
                    report = new ReportManager(ReportManager.Group.PRODUCTIVITY);
                    break;
                // Casting the byte to the enum gives the same value the matching case names; a
                // SALESMIX byte, for example, ends up with the same manager either way.
                default:
                    report = new ReportManager((ReportManager.Group)soruceReport.Group);
                    break;
            }

            CustomReports targetReport = report.GetCustomReport(customReportID);
            targetReport.AutomationSettings = soruceReport.AutomationSettings;

            report.Save(targetReport);
            _logger.Trace(string.Format("[Custom Report Service] Updated custom report with CustomReportID = {0}.", customReportID));
        }
    }
}
