/*
 * Reads custom reports through a predicate, as a list or a single report, and saves a changed
 * report under its ID.
 */
using System;
using System.Collections.Generic;
using LinqLayer;
using AlneBex.ServiceModel;

namespace CustomReportsAutomation.Module.Services
{
    public interface ICustomReportsService
    {
        List<CustomReports> GetCustomReports(Func<CustomReports, bool> predicate = null);
        CustomReports GetCustomReport(Func<CustomReports, bool> predicate);
        void updateCustomReport(CustomReports soruceReport, int customReportID);
    }
}
