/*
 * Turns a saved custom report definition into a PDF in the temp folder and returns its path.
 * GenerateReport picks a generator from the report's Group. For billing reports,
 * GenerateBillingReport then picks a loader from the report id and its selected view. Each loader
 * rebuilds the settings from the XML in SerializedString and keeps the caller's ReportsCustomTable
 * and AutomationSettings. It then builds filter strings from the id lists, asks ReportGenerator
 * for a ReportDataHolder and exports it to a path from GetFileName. An empty string means no file
 * was produced: no branch matched, or loading or exporting threw, which is logged at Debug level
 * and not rethrown.
 */
namespace CustomReportsAutomation.Module.Modules
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;
    using System.Xml.Serialization;
    using Common.Logging;
    using LinqLayer;
    using ReportsGenerator;

    /// <summary>
    /// Implements Custom Report Automation functionality.
    /// </summary>
    public partial class CustomReportAutomationModule
        : ICustomReportAutomationModule
    {
        /// <summary>
        /// Created once per instance and shared by every method here: Trace marks which branch ran,
        /// Debug records swallowed failures.
        /// </summary>
        private readonly ILog _logger;

        /// <summary>
        /// Constructor.
        /// </summary>
        public CustomReportAutomationModule(ILoggerFactoryAdapter loggerFactory)
        {
            // GetType() returns the runtime type, so a subclass would log under its own name, not
            // this class's.
            this._logger = loggerFactory.GetLogger(this.GetType());
        }

        /// <summary>
        /// Generates a custom report PDF.
        /// </summary>
        /// <param name="customReport">Custom report settings.</param>
        /// <returns>Filepath of <see cref="Path.GetTempPath"/>/{ReportName-DateTime-GUID}.pdf</returns>
        public string GenerateReport(LinqLayer.CustomReports customReport)
        {
            // Stays empty when Group matches none of the cases below. Callers cannot tell this
            // apart from a failed billing export, which also yields an empty string.
            string returnFilePath = string.Empty;

            // Group holds a plain int, so each case casts the enum member to int; a stored value
            // must equal the enum's underlying number to match.
            switch (customReport.Group)
            {
                case ((int)LinqLayer.CustomReport.Group.Billing):
                    // Each branch logs before delegating, so the Trace log shows which group was
                    // requested even if the generator later fails.
                    this._logger.Trace("[Report Automation Module] Generating billing report.");
                    returnFilePath = this.GenerateBillingReport(customReport);
                    break;
                case ((int)LinqLayer.CustomReport.Group.Contact):
                    this._logger.Trace("[Report Automation Module] Generating contact report.");
                    returnFilePath = this.GenerateContactReport(customReport);
                    break;
                case ((int)LinqLayer.CustomReport.Group.Project):
                    this._logger.Trace("[Report Automation Module] Generating project report.");
                    returnFilePath = this.GenerateProjectReport(customReport);
                    break;
                case ((int)LinqLayer.CustomReport.Group.Schedule):
                    this._logger.Trace("[Report Automation Module] Generating schedule report.");
                    break;
                case ((int)LinqLayer.CustomReport.Group.Staff):
                    this._logger.Trace("[Report Automation Module] Generating staff report.");
                    returnFilePath = this.GenerateStaffReport(customReport);
                    break;
            }

            return returnFilePath;
        }

        /// <summary>
        /// Generates a File Path.
        /// </summary>
        /// <param name="reportName">Name of the Report</param>
        /// <returns>FilePath in format of ReportName-DateTime-GUID.pdf</returns>
        public string GetFileName(string reportName)
        {
            this._logger.Trace("[Report Automation Module] Generating file name for report.");
            // DateTime.Now.ToString() follows the current culture, and slashes and colons are
            // replaced because Windows file names cannot contain them. Spaces and any AM/PM marker
            // stay as they are. The GUID keeps names unique even when the same report is generated
            // twice within one second. reportName is inserted as given.
            return Path.Combine(Path.GetTempPath(), $"{reportName}-{DateTime.Now.ToString().Replace("/", "-").Replace(":", "-")}-{Guid.NewGuid()}.pdf");
        }

        /// <summary>
        /// Builds a CustomReport over a billing ReportManager only to read its Id and SelectedView.
        /// Each id accepts only certain view numbers, and any other id or view leaves filePath
        /// empty.
        /// </summary>
        private string GenerateBillingReport(LinqLayer.CustomReports customReport)
        {
            string filePath = string.Empty;
            var report = new LinqLayer.CustomReport(new LinqLayer.ReportManager(LinqLayer.ReportManager.Group.Billing), customReport);
            // For example, Id 1 with view 2 calls LoadARAgingPartial, which returns a temp path
            // beginning "ARAging_Partial-". Id 1 with view 1 matches no branch and returns an
            // empty string.
            int reportView = report.SelectedView;

            switch (report.Id)
            {
                case 1: // AR AGING
                    if (reportView == 2)
                    {
                        filePath = this.LoadARAgingPartial(customReport);
                    }
                    else if (reportView == 3)
                    {
                        filePath = this.LoadARAgingSummary(customReport);
                    }
                    break;
                case 3: // A/R Reconciliation
                    if (reportView == 1)
                    {
                        filePath = this.LoadARReconciliationFull(customReport);
                    }
                    else if (reportView == 2)
                    {
                        filePath = this.LoadARReconciliationPartial(customReport);
                    }
                    else if (reportView == 3)
                    {
                        // With view 3, this flag chooses the summary loader: true gives
                        // LoadARReconciliationSummary, false gives the HideApplied variant. The
                        // two take the same arguments.
                        if (customReport.CombineSimilarPayments)
                        {
                            filePath = this.LoadARReconciliationSummary(customReport);
                        }
                        else
                        {
                            filePath = this.LoadARReconciliationSummaryHideApplied(customReport);
                        }
                    }
                    break;
                case 2: // A/R REALIZATION
                    if (reportView == 2)
                    {
                        filePath = this.GenerateARRealizationPartial(customReport);
                    }
                    else if (reportView == 3)
                    {
                        filePath = this.GenerateARRealizationSummary(customReport);
                    }
                    break;
                case 20: // WIP REVIEW
                    if (reportView == 1)
                    {
                        filePath = this.GenerateWIPFullReport(customReport);
                    }
                    else if (reportView == 3)
                    {
                        filePath = this.GenerateWIPSummaryReport(customReport);
                    }
                    break;
                case 58: // WIP AGED
                    if (reportView == 3)
                    {
                        filePath = this.GenerateWIPAgedSummaryDetailReport(customReport);
                    }
                    else if (reportView == 9)
                    {
                        filePath = this.GenerateWIPAgedSummaryReport(customReport);
                    }
                    break;
                // The braces only scope this case's body; they do not change how the case is
                // handled.
                case 21: // WIP RECONCILIATION
                {
                    if (reportView == 3)
                    {
                        filePath = this.GenerateWIPReconciliationSummaryDetail(customReport);
                    }
                    else if (reportView == 2)
                    {
                        filePath = this.GenerateWIPReconciliationPartial(customReport);
                    }
                    else if (reportView == 1)
                    {
                        filePath = this.GenerateWIPReconciliationFull(customReport);
                    }
                }
                    break;
                case 13: // INVOICE RECONCIL.
                    if (reportView == 1)
                    {
                        filePath = this.GenerateInvoiceRecFull(customReport);
                    }
                    else if (reportView == 2)
                    {
                        filePath = this.GenerateInvoiceRecPartial(customReport);
                    }
                    else if (reportView == 3)
                    {
                        filePath = this.GenerateInvoiceRecSummary(customReport);
                    }
                    break;
            }

            return filePath;
        }

        /// <summary>
        /// Uses the same load, filter, generate and export sequence as the other loaders below.
        /// Only the column names, the generator called and the file name prefix differ.
        /// </summary>
        private string LoadARAgingSummary(LinqLayer.CustomReports reports)
        {
            string filePath = string.Empty;

            // Saved before reports is replaced by the deserialized object, then written back onto
            // it. The report data comes from the XML, while these two values come from the
            // caller's object.
            var settings = reports.AutomationSettings;
            var customReports = reports.ReportsCustomTable;
            XmlSerializer serializer = new XmlSerializer(typeof(LinqLayer.CustomReports));
            // Deserialization runs outside the try block. A null SerializedString or malformed XML
            // throws to GenerateReport's caller instead of returning an empty path.
            StringReader reader = new StringReader(reports.SerializedString);

            // Only the local parameter is reassigned; the object the caller passed in is left
            // untouched.
            reports = (CustomReports)serializer.Deserialize(reader);
            reports.ReportsCustomTable = customReports;
            reports.AutomationSettings = settings;
            // A filter is built only when its list is non-empty, otherwise an empty string is
            // passed. Ids are cast to int first. This summary prefixes every column with "C.", so
            // the names must match the aliases in the query this generator runs.
            var acctMgrIds = reports.AccountManagerIDs.Any()
                            ? ReportsGenerator.ReportGenerator.ToSQL(
                                "C.fldAssignedEmpID",
                                reports.AccountManagerIDs.Select(x => (int)x).ToList(),
                                " and ")
                            : string.Empty;

            var billMgrIds = reports.BillingManagerIDs.Any()
                                ? ReportsGenerator.ReportGenerator.ToSQL(
                                    "C.fldBillingManagerID",
                                    reports.BillingManagerIDs.Select(x => (int)x).ToList(),
                                    " and ")
                                : string.Empty;
            var contactIds = reports.ContactIDs.Any()
                                ? ReportsGenerator.ReportGenerator.ToSQL(
                                    "C.fldContactID",
                                    reports.ContactIDs.Select(x => (int)x).ToList(),
                                    " and ")
                                : string.Empty;
            var companyIds = reports.OfficeCompanyIDs.Any()
                        ? ReportsGenerator.ReportGenerator.ToSQL(
                                "C.fldCompanyID",
                                reports.OfficeCompanyIDs.Select(x => (int)x).ToList(),
                                " and ")
                        : string.Empty;
            // The first office company id, or 0 when none are selected, is used only to look up
            // the company name printed on the report.
            var selectedOfficeCompany = reports.OfficeCompanyIDs.Any() ? (int)reports.OfficeCompanyIDs.FirstOrDefault() : 0;

            try
            {
                this._logger.Trace("[Report Automation Module] Generating AR Aging Summary report.");
                // Arguments are positional and must follow ReportGenerator.LoadARAgingSummary's
                // parameter order. Period's count travels next to the list itself. The
                // List<object> cast sits inside the try, so a Period of another runtime type is
                // caught and yields an empty path.
                ReportDataHolder reportDataHolder = ReportsGenerator.ReportGenerator.LoadARAgingSummary(
                    reports.ReportingPeriodForwardDate,
                    reports.IncludeRetainer,
                    reports.SortPrimaryText,
                    reports.ShowExtendedAging,
                    reports.AcctMgrText,
                    reports.BillMgrText,
                    reports.Period.Any() ? reports.Period.Count() : 0,
                    (List<object>)reports.Period,
                    acctMgrIds,
                    billMgrIds,
                    contactIds,
                    companyIds,
                    reports.GroupByAccountManager,
                    reports.BillingGrpBillingMgr,
                    reports.SortByAmount,
                    reports.ShowContactInfo,
                    reports.TitlePerPage,
                    reports.OfficeCompanyIDs.Any() ? reports.OfficeCompanyIDs.Count() : 0,
                    reports.OneAcctMgrPerPage,
                    ReportsGenerator.ReportGenerator.GetMyCompanyNameByID(selectedOfficeCompany),
                    reports.CustomDescription,
                    ReportsGenerator.ReportGenerator.GetMyCompanyName(),
                    ReportUtility.REPORT_VERSION_STRING);

                // The name is created only after the data loaded. If the export throws, the catch
                // clears filePath so no path to a missing or partial file is returned.
                filePath = this.GetFileName("ARAging_Summary");
                ReportsGenerator.ReportGenerator.ExportReport(reportDataHolder, this._logger, filePath);
            }
            catch (Exception e)
            {
                filePath = string.Empty;
                // The failure is logged at Debug, not Error, and swallowed, so the only sign
                // reaching the caller is the empty return value.
                this._logger.Debug("[Report Automation Module] Failed to generate or export report.", e);
            }

            return filePath;
        }

        private string LoadARAgingPartial(LinqLayer.CustomReports reports)
        {
            string filePath = string.Empty;

            var settings = reports.AutomationSettings;
            var customReports = reports.ReportsCustomTable;
            XmlSerializer serializer = new XmlSerializer(typeof(LinqLayer.CustomReports));
            StringReader reader = new StringReader(reports.SerializedString);

            reports = (CustomReports)serializer.Deserialize(reader);
            reports.ReportsCustomTable = customReports;
            reports.AutomationSettings = settings;
            // The partial report uses unprefixed column names for managers and contacts but
            // "c.fldCompanyID" for companies, unlike the summary's "C." prefix on all four. Each
            // must match the aliases of its own query.
            var acctMgrIds = reports.AccountManagerIDs.Any()
                            ? ReportsGenerator.ReportGenerator.ToSQL(
                                "fldAssignedEmpID",
                                reports.AccountManagerIDs.Select(x => (int)x).ToList(),
                                " and ")
                            : string.Empty;

            var billMgrIds = reports.BillingManagerIDs.Any()
                                ? ReportsGenerator.ReportGenerator.ToSQL(
                                    "fldBillingManagerID",
                                    reports.BillingManagerIDs.Select(x => (int)x).ToList(),
                                    " and ")
                                : string.Empty;
            var contactIds = reports.ContactIDs.Any()
                                ? ReportsGenerator.ReportGenerator.ToSQL(
                                    "fldContactID",
                                    reports.ContactIDs.Select(x => (int)x).ToList(),
                                    " and ")
                                : string.Empty;
            var companyIds = reports.OfficeCompanyIDs.Any()
                        ? ReportsGenerator.ReportGenerator.ToSQL(
                                "c.fldCompanyID",
                                reports.OfficeCompanyIDs.Select(x => (int)x).ToList(),
                                " and ")
                        : string.Empty;
            var selectedOfficeCompany = reports.OfficeCompanyIDs.Any() ? (int)reports.OfficeCompanyIDs.FirstOrDefault() : 0;

            // The partial generator takes a sort-clause fragment where the summary takes the
            // SortByAmount flag: descending SortAmount when the flag is set, otherwise an empty
            // string.
            var secondarySortIds = reports.SortByAmount ? "SortAmount desc, " : string.Empty;

            try
            {
                this._logger.Trace("[Report Automation Module] Generating AR Aging partial report.");
                // The lowercase loadARAgingPartial is the generator's own method name.
                ReportDataHolder reportDataHolder = ReportsGenerator.ReportGenerator.loadARAgingPartial(
                    reports.ReportingPeriodForwardDate,
                    reports.IncludeRetainer,
                    reports.SortPrimaryText,
                    reports.ShowExtendedAging,
                    reports.AcctMgrText,
                    reports.BillMgrText,
                    reports.Period.Any() ? reports.Period.Count() : 0,
                    (List<object>)reports.Period,
                    acctMgrIds,
                    billMgrIds,
                    contactIds,
                    companyIds,
                    reports.GroupByAccountManager,
                    reports.BillingGrpBillingMgr,
                    secondarySortIds,
                    reports.TitlePerPage,
                    reports.OfficeCompanyIDs.Any() ? reports.OfficeCompanyIDs.Count() : 0,
                    reports.OneAcctMgrPerPage,
                    ReportsGenerator.ReportGenerator.GetMyCompanyNameByID(selectedOfficeCompany),
                    reports.CustomDescription,
                    ReportsGenerator.ReportGenerator.GetMyCompanyName(),
                    ReportUtility.REPORT_VERSION_STRING);

                filePath = this.GetFileName("ARAging_Partial");
                ReportsGenerator.ReportGenerator.ExportReport(reportDataHolder, this._logger, filePath);
            }
            catch (Exception e)
            {
                filePath = string.Empty;
                this._logger.Debug("[Report Automation Module] Failed to generate or export report.", e);
            }

            return filePath;
        }

        private string LoadARReconciliationFull(LinqLayer.CustomReports reports)
        {
            string filePath = string.Empty;

            var settings = reports.AutomationSettings;
            var customReports = reports.ReportsCustomTable;
            XmlSerializer serializer = new XmlSerializer(typeof(LinqLayer.CustomReports));
            StringReader reader = new StringReader(reports.SerializedString);

            reports = (CustomReports)serializer.Deserialize(reader);
            reports.ReportsCustomTable = customReports;
            reports.AutomationSettings = settings;

            // Reconciliation reports get plain comma-joined id lists instead of ToSQL conditions;
            // ids 4 and 7 become "4,7", and an empty list becomes an empty string.
            // BillingOfficeCompanyIDs is passed through unchanged, while OfficeCompanyIDs only
            // supplies the name lookup and the count.
            var acctMgrIds = reports.AccountManagerIDs.Any() ? string.Join(",", reports.AccountManagerIDs.Select(x => (int)x).ToList()) : string.Empty;
            var billMgrIds = reports.BillingManagerIDs.Any() ? string.Join(",", reports.BillingManagerIDs.Select(x => (int)x).ToList())  : string.Empty;
            var contactIds = reports.ContactIDs.Any() ? string.Join(",", reports.ContactIDs.Select(x => (int)x).ToList())  : string.Empty;
            var selectedOfficeCompany = reports.OfficeCompanyIDs.Any() ? (int)reports.OfficeCompanyIDs.FirstOrDefault() : 0;

            try
            {
                this._logger.Trace("[Report Automation Module] Generating AR Reconciliation full report.");
                // In this generator, the company-name lookup comes before OneAcctMgrPerPage, the
                // reverse of the aging loaders' order, so check positions carefully when editing.
                ReportDataHolder reportDataHolder = ReportsGenerator.ReportGenerator.LoadARReconciliationFull(
                    acctMgrIds,
                    billMgrIds,
                    reports.BillingOfficeCompanyIDs,
                    contactIds,
                    reports.AcctMgrText,
                    reports.BillMgrText,
                    reports.GroupByAccountManager,
                    reports.SortPrimaryText,
                    reports.ReportingPeriodPriorDate,
                    reports.ReportingPeriodForwardDate,
                    reports.TitlePerPage,
                    reports.OfficeCompanyIDs.Any() ? reports.OfficeCompanyIDs.Count() : 0,
                    ReportsGenerator.ReportGenerator.GetMyCompanyNameByID(selectedOfficeCompany),
                    reports.OneAcctMgrPerPage,
                    reports.CustomDescription,
                    ReportsGenerator.ReportGenerator.GetMyCompanyName(),
                    ReportUtility.REPORT_VERSION_STRING);

                filePath = this.GetFileName("ARReconciliation_Full");
                ReportsGenerator.ReportGenerator.ExportReport(reportDataHolder, this._logger, filePath);
            }
            catch (Exception e)
            {
                filePath = string.Empty;
                this._logger.Debug("[Report Automation Module] Failed to generate or export report.", e);
            }

            return filePath;
        }

        private string LoadARReconciliationPartial(LinqLayer.CustomReports reports)
        {
            string filePath = string.Empty;

            var settings = reports.AutomationSettings;
            var customReports = reports.ReportsCustomTable;
            XmlSerializer serializer = new XmlSerializer(typeof(LinqLayer.CustomReports));
            StringReader reader = new StringReader(reports.SerializedString);

            reports = (CustomReports)serializer.Deserialize(reader);
            reports.ReportsCustomTable = customReports;
            reports.AutomationSettings = settings;

            // Manager and contact ids are comma-joined as in the full report. The custom fields
            // below are the only ToSQL filters here.
            var acctMgrIds = reports.AccountManagerIDs.Any() ? string.Join(",", reports.AccountManagerIDs.Select(x => (int)x).ToList()) : string.Empty;
            var billMgrIds = reports.BillingManagerIDs.Any() ? string.Join(",", reports.BillingManagerIDs.Select(x => (int)x).ToList()) : string.Empty;
            var contactIds = reports.ContactIDs.Any() ? string.Join(",", reports.ContactIDs.Select(x => (int)x).ToList()) : string.Empty;
            // Custom1, Custom2 and Custom5 hold strings, so they are cast with (string) and
            // filtered against the "c."-prefixed custom columns. The remaining custom fields are
            // not filtered here.
            var custom1 = reports.Custom1.Any() ? ReportsGenerator.ReportGenerator.ToSQL("c.fldCustom1", reports.Custom1.Select(x => (string)x).ToList(), " and ") : string.Empty;
            var custom2 = reports.Custom2.Any() ? ReportsGenerator.ReportGenerator.ToSQL("c.fldCustom2", reports.Custom2.Select(x => (string)x).ToList(), " and ") : string.Empty;
            var custom5 = reports.Custom5.Any() ? ReportsGenerator.ReportGenerator.ToSQL("c.fldCustom5", reports.Custom5.Select(x => (string)x).ToList(), " and ") : string.Empty;
            var selectedOfficeCompany = reports.OfficeCompanyIDs.Any() ? (int)reports.OfficeCompanyIDs.FirstOrDefault() : 0;

            try
            {
                this._logger.Trace("[Report Automation Module] Generating AR Reconciliation partial report.");
                // Unlike the full report, this call also passes BillingGrpBillingMgr and
                // GroupByProfession, and the three custom-field filters sit between contactIds and
                // AcctMgrText.
                ReportDataHolder reportDataHolder = ReportsGenerator.ReportGenerator.LoadARReconciliationPartial(
                    acctMgrIds,
                    billMgrIds,
                    reports.BillingOfficeCompanyIDs,
                    contactIds,
                    custom1,
                    custom2,
                    custom5,
                    reports.AcctMgrText,
                    reports.BillMgrText,
                    reports.GroupByAccountManager,
                    reports.BillingGrpBillingMgr,
                    reports.GroupByProfession,
                    reports.SortPrimaryText,
                    reports.ReportingPeriodPriorDate,
                    reports.ReportingPeriodForwardDate,
                    reports.TitlePerPage,
                    reports.OfficeCompanyIDs.Any() ? reports.OfficeCompanyIDs.Count() : 0,
                    ReportsGenerator.ReportGenerator.GetMyCompanyNameByID(selectedOfficeCompany),
                    reports.OneAcctMgrPerPage,
                    reports.CustomDescription,
                    ReportsGenerator.ReportGenerator.GetMyCompanyName(),
                    ReportUtility.REPORT_VERSION_STRING);

                filePath = this.GetFileName("ARReconciliation_Partial");
                ReportsGenerator.ReportGenerator.ExportReport(reportDataHolder, this._logger, filePath);
            }
            catch (Exception e)
            {
                filePath = string.Empty;
                this._logger.Debug("[Report Automation Module] Failed to generate or export report.", e);
            }

            return filePath;
        }

        private string LoadARReconciliationSummary(LinqLayer.CustomReports reports)
        {
            string filePath = string.Empty;

            var settings = reports.AutomationSettings;
            var customReports = reports.ReportsCustomTable;
            XmlSerializer serializer = new XmlSerializer(typeof(LinqLayer.CustomReports));
            StringReader reader = new StringReader(reports.SerializedString);

            reports = (CustomReports)serializer.Deserialize(reader);
            reports.ReportsCustomTable = customReports;
            reports.AutomationSettings = settings;

            // The summary takes no manager, contact or custom filters, only billing office
            // companies, the reporting period, titling and the company name lookup.
            var selectedOfficeCompany = reports.OfficeCompanyIDs.Any() ? (int)reports.OfficeCompanyIDs.FirstOrDefault() : 0;

            try
            {
                this._logger.Trace("[Report Automation Module] Generating AR Reconciliation summary report.");
                // Here the company name and version string come before the office count, an order
                // different from the full and partial reconciliation calls.
                ReportDataHolder reportDataHolder = ReportsGenerator.ReportGenerator.LoadARReconciliationSummary(
                    reports.BillingOfficeCompanyIDs,
                    reports.ReportingPeriodPriorDate,
                    reports.ReportingPeriodForwardDate,
                    ReportsGenerator.ReportGenerator.GetMyCompanyName(),
                    ReportUtility.REPORT_VERSION_STRING,
                    reports.OfficeCompanyIDs.Any() ? reports.OfficeCompanyIDs.Count() : 0,
                    ReportsGenerator.ReportGenerator.GetMyCompanyNameByID(selectedOfficeCompany),
                    reports.CustomDescription,
                    reports.TitlePerPage);

                filePath = this.GetFileName("ARReconciliation_Summary");
                ReportsGenerator.ReportGenerator.ExportReport(reportDataHolder, this._logger, filePath);
            }
            catch (Exception e)
            {
                filePath = string.Empty;
                this._logger.Debug("[Report Automation Module] Failed to generate or export report.", e);
            }

            return filePath;
        }

        /// <summary>
        /// Takes exactly the same inputs as LoadARReconciliationSummary; only the generator method
        /// and the file name prefix differ. GenerateBillingReport calls it when
        /// CombineSimilarPayments is false.
        /// </summary>
        private string LoadARReconciliationSummaryHideApplied(LinqLayer.CustomReports reports)
        {
            string filePath = string.Empty;

            var settings = reports.AutomationSettings;
            var customReports = reports.ReportsCustomTable;
            XmlSerializer serializer = new XmlSerializer(typeof(LinqLayer.CustomReports));
            StringReader reader = new StringReader(reports.SerializedString);

            reports = (CustomReports)serializer.Deserialize(reader);
            reports.ReportsCustomTable = customReports;
            reports.AutomationSettings = settings;
            var selectedOfficeCompany = reports.OfficeCompanyIDs.Any() ? (int)reports.OfficeCompanyIDs.FirstOrDefault() : 0;

            try
            {
                this._logger.Trace("[Report Automation Module] Generating AR Reconciliation summary hide applied report.");
                ReportDataHolder reportDataHolder = ReportsGenerator.ReportGenerator.LoadARReconciliationSummaryHideApplied(
                    reports.BillingOfficeCompanyIDs,
                    reports.ReportingPeriodPriorDate,
                    reports.ReportingPeriodForwardDate,
                    ReportsGenerator.ReportGenerator.GetMyCompanyName(),
                    ReportUtility.REPORT_VERSION_STRING,
                    reports.OfficeCompanyIDs.Any() ? reports.OfficeCompanyIDs.Count() : 0,
                    ReportsGenerator.ReportGenerator.GetMyCompanyNameByID(selectedOfficeCompany),
                    reports.CustomDescription,
                    reports.TitlePerPage);

                // The prefix becomes "ARReconciliation_Summary_HideApplied-", followed by the
                // timestamp and GUID, and the file goes into the temp folder like the other
                // reports.
                filePath = this.GetFileName("ARReconciliation_Summary_HideApplied");
                ReportsGenerator.ReportGenerator.ExportReport(reportDataHolder, this._logger, filePath);
            }
            catch (Exception e)
            {
                filePath = string.Empty;
                this._logger.Debug("[Report Automation Module] Failed to generate or export report.", e);
            }

            return filePath;
        }
    }
}
