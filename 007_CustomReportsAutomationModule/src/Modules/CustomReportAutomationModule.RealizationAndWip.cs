/*
 * Turns a saved custom report definition into an exported AR realization (summary or partial) or
 * WIP (summary, full or aged summary) report file. Each method follows the same path: it rebuilds
 * the definition from the XML in SerializedString and keeps the caller's automation settings and
 * custom table row. It then joins the selected ID lists into comma-separated strings and passes
 * them, with dates, texts and flags, to a ReportGenerator loader. Finally it exports the loaded
 * data to the path from GetFileName. The methods share nothing but the class's _logger and
 * GetFileName, so they can run in any order. A returned empty string means the load or export
 * threw.
 */
using System;
using System.Linq;
using Ninject;
using Common.Logging;
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;

namespace CustomReportsAutomation.Module.Modules
{
    public partial class CustomReportAutomationModule : ICustomReportAutomationModule
    {
        #region "AR Report Methods"

        /// <summary>
        /// Builds the AR realization summary file for one saved report and returns its path, or an
        /// empty string when loading or exporting throws. The deserializing and ID casts run before
        /// the try, so an exception there reaches the caller instead of producing an empty result.
        /// </summary>
        private string GenerateARRealizationSummary(LinqLayer.CustomReports customReport)
        {
            // Holds a real path only after GetFileName has run inside the try; callers can read an
            // empty value as a failed report.
            string reportPath = string.Empty;
            // These two values are read from the incoming object before the parameter is replaced,
            // because the deserialization below yields a new instance that they are put back onto.
            LinqLayer.CustomReportAutomationSettings customReportAutomationSettings = customReport.AutomationSettings;
            // Kept for the same reason as the settings above: the rebuilt object would otherwise
            // carry whatever the XML gave it for this property.
            LinqLayer.ReportsCustom reportsCustom = customReport.ReportsCustomTable;
            // The filters used from here on, such as dates, ID lists, texts and flags, all come
            // from the rebuilt CustomReports, not from the object passed in.
            XmlSerializer ser = new XmlSerializer(typeof(LinqLayer.CustomReports));
            StringReader sr = new StringReader(customReport.SerializedString);
            // Reassigning the parameter means later lines work on the deserialized copy; nothing
            // in this method writes to the caller's object.
            customReport = (LinqLayer.CustomReports)ser.Deserialize(sr);
            // This assignment and the next overwrite whatever deserialization produced for these
            // properties, so the caller's settings and table row are carried forward.
            customReport.ReportsCustomTable = reportsCustom;
            customReport.AutomationSettings = customReportAutomationSettings;
 
            // Each list is cast to List<object>, each item unboxed to int and the results joined
            // with commas, e.g. items 3, 7 and 12 give "3,7,12", while an empty list gives "". If
            // the list is another runtime type, or an item is not a boxed int,
            // InvalidCastException is thrown here, outside the try.
            string accountMgrIds = customReport.AccountManagerIDs.Any() ? String.Join(",", ((List<object>)customReport.AccountManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
            string billingMgrIds = customReport.BillingManagerIDs.Any() ? String.Join(",", ((List<object>)customReport.BillingManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
            string contactIds = customReport.ContactIDs.Any() ? String.Join(",", ((List<object>)customReport.ContactIDs).Select(x => (int)x).ToList()) : string.Empty;
            string officeCompanyIds = customReport.OfficeCompanyIDs.Any() ? String.Join(",", ((List<object>)customReport.OfficeCompanyIDs).Select(x => (int)x).ToList()) : string.Empty;
            // The first office company ID, or 0 when the list is empty, is the single ID used for
            // the company name lookup; with IDs 5 and 9 the name is looked up for 5 only.
            int officeCompanyId = customReport.OfficeCompanyIDs.Any() ? (int)customReport.OfficeCompanyIDs.FirstOrDefault() : 0;

            // Only the loading and export are guarded; the setup above can still throw to the
            // caller.
            try
            {
                _logger.Trace("[Report Automation Module] Generating AR realization summary report.");

                // Each count uses Any() ? Count() : 0, which matches Count() alone, for example 0
                // for no IDs and 3 for three. Each count sits just before its ID string. The
                // parameters are positional, so this order must match LoadARRealizationSummary
                // exactly or values land in the wrong slots.
                var data = ReportsGenerator.ReportGenerator.LoadARRealizationSummary(customReport.ReportingPeriodPriorDate,
                                                                                    customReport.ReportingPeriodForwardDate,
                                                                                    customReport.SortPrimaryText,
                                                                                    customReport.BillMgrText,
                                                                                    customReport.AcctMgrText,
                                                                                    customReport.AccountManagerIDs.Any() ? customReport.AccountManagerIDs.Count() : 0,
                                                                                    accountMgrIds,
                                                                                    customReport.BillingManagerIDs.Any() ? customReport.BillingManagerIDs.Count() : 0,
                                                                                    billingMgrIds,
                                                                                    customReport.ContactIDs.Any() ? customReport.ContactIDs.Count() : 0,
                                                                                    contactIds,
                                                                                    customReport.OfficeCompanyIDs.Any() ? customReport.OfficeCompanyIDs.Count() : 0,
                                                                                    officeCompanyIds,
                                                                                    customReport.GroupByAccountManager,
                                                                                    ReportsGenerator.ReportGenerator.GetMyCompanyName(),
                                                                                    ReportUtility.REPORT_VERSION_STRING,
                                                                                    ReportsGenerator.ReportGenerator.GetMyCompanyNameByID(officeCompanyId),
                                                                                    customReport.TitlePerPage,
                                                                                    customReport.OneAcctMgrPerPage,
                                                                                    customReport.CustomDescription);

                // GetFileName gets a prefix unique to this report; its result is both the export
                // target and the value returned on success.
                reportPath = GetFileName("ARRealization_Summary");
                // Writes the loaded data to reportPath and hands the module's logger to the
                // exporter.
                ReportsGenerator.ReportGenerator.ExportReport(data, _logger, reportPath);
            }
            catch (Exception ex)
            {
                // Clearing is needed because reportPath already holds GetFileName's result when
                // ExportReport is the call that throws; keeping it would return a path to a file
                // that may not have been written.
                reportPath = string.Empty;
                // The exception is logged at Debug level and not rethrown, so the empty return is
                // the caller's only sign of failure.
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }

            // Either the exported file's path or an empty string, never null.
            return reportPath;
        }

        /// <summary>
        /// Produces the AR realization partial file with the same steps and failure handling as the
        /// summary method, differing only in the loader called and the file name prefix.
        /// </summary>
        private string GenerateARRealizationPartial(LinqLayer.CustomReports customReport)
        {
            // Empty until GetFileName runs; an empty return tells the caller no file was produced.
            string reportPath = string.Empty;
            // Read before the parameter is replaced by the deserialized copy, then restored onto
            // it below.
            LinqLayer.CustomReportAutomationSettings customReportAutomationSettings = customReport.AutomationSettings;
            LinqLayer.ReportsCustom reportsCustom = customReport.ReportsCustomTable;
            // Rebuilds the full report definition from its stored XML; every filter passed to the
            // loader comes from this copy.
            XmlSerializer ser = new XmlSerializer(typeof(LinqLayer.CustomReports));
            StringReader sr = new StringReader(customReport.SerializedString);
            customReport = (LinqLayer.CustomReports)ser.Deserialize(sr);
            // Overwrites whatever deserialization set for these two properties with the values the
            // caller passed in.
            customReport.ReportsCustomTable = reportsCustom;
            customReport.AutomationSettings = customReportAutomationSettings;

            // Same join as in the summary method: a List<object> of boxed ints becomes e.g. "4,8",
            // and an empty list becomes "".
            string accountMgrIds = customReport.AccountManagerIDs.Any() ? String.Join(",", ((List<object>)customReport.AccountManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
            string billingMgrIds = customReport.BillingManagerIDs.Any() ? String.Join(",", ((List<object>)customReport.BillingManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
            string contactIds = customReport.ContactIDs.Any() ? String.Join(",", ((List<object>)customReport.ContactIDs).Select(x => (int)x).ToList()) : string.Empty;
            string officeCompanyIds = customReport.OfficeCompanyIDs.Any() ? String.Join(",", ((List<object>)customReport.OfficeCompanyIDs).Select(x => (int)x).ToList()) : string.Empty;
            // First office company ID or 0; only this one ID feeds GetMyCompanyNameByID, however
            // many offices are selected.
            int officeCompanyId =  customReport.OfficeCompanyIDs.Any() ? (int)customReport.OfficeCompanyIDs.FirstOrDefault() : 0;


            // Setup before this point, such as the XML read and casts, is not covered by the
            // catch.
            try
            {
                _logger.Trace("[Report Automation Module] Generating AR realization partial report.");

                // The argument list is the same, in the same order, as the summary call; each
                // count, computed as Count() or 0, precedes its ID string, and the order must
                // match LoadARRealizationPartial.
                var data = ReportsGenerator.ReportGenerator.LoadARRealizationPartial(customReport.ReportingPeriodPriorDate,
                                                                                    customReport.ReportingPeriodForwardDate,
                                                                                    customReport.SortPrimaryText,
                                                                                    customReport.BillMgrText,
                                                                                    customReport.AcctMgrText,
                                                                                    customReport.AccountManagerIDs.Any() ? customReport.AccountManagerIDs.Count() : 0,
                                                                                    accountMgrIds,
                                                                                    customReport.BillingManagerIDs.Any() ? customReport.BillingManagerIDs.Count() : 0,
                                                                                    billingMgrIds,
                                                                                    customReport.ContactIDs.Any() ? customReport.ContactIDs.Count() : 0,
                                                                                    contactIds,
                                                                                    customReport.OfficeCompanyIDs.Any() ? customReport.OfficeCompanyIDs.Count() : 0,
                                                                                    officeCompanyIds,
                                                                                    customReport.GroupByAccountManager,
                                                                                    ReportsGenerator.ReportGenerator.GetMyCompanyName(),
                                                                                    ReportUtility.REPORT_VERSION_STRING,
                                                                                    ReportsGenerator.ReportGenerator.GetMyCompanyNameByID(officeCompanyId),
                                                                                    customReport.TitlePerPage,
                                                                                    customReport.OneAcctMgrPerPage,
                                                                                    customReport.CustomDescription);

                // The "ARRealization_Partial" prefix keeps this output apart from the summary file
                // produced by the method above.
                reportPath = GetFileName("ARRealization_Partial");
                ReportsGenerator.ReportGenerator.ExportReport(data, _logger, reportPath);
            }
            catch (Exception ex)
            {
                // Resets the path set by GetFileName when the export fails partway, so no path is
                // returned for an unwritten file.
                reportPath = string.Empty;
                // Logged at Debug level and swallowed; the caller learns of the failure only from
                // the empty string.
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }

            return reportPath;
        }

        #endregion


        #region "WIP Report Methods"

        /// <summary>
        /// This function generates the WIP summary report.
        /// </summary>
        /// <param name="customReport">Report object to be generated</param>
        /// <returns>Path to the generated report</returns>
        private string GenerateWIPSummaryReport(LinqLayer.CustomReports customReport)
        {
            // An empty string is returned if the loader or exporter throws.
            string reportPath = string.Empty;
            // Saved from the incoming object so they can be copied onto the deserialized instance
            // below.
            LinqLayer.CustomReportAutomationSettings customReportAutomationSettings = customReport.AutomationSettings;
            LinqLayer.ReportsCustom reportsCustom = customReport.ReportsCustomTable;
            // Deserializes SerializedString into a fresh CustomReports, which replaces the
            // parameter for the rest of the method.
            XmlSerializer ser = new XmlSerializer(typeof(LinqLayer.CustomReports));
            StringReader sr = new StringReader(customReport.SerializedString);
            customReport = (LinqLayer.CustomReports)ser.Deserialize(sr);
            // Restores the caller's table row and settings over whatever the XML produced for
            // them.
            customReport.ReportsCustomTable = reportsCustom;
            customReport.AutomationSettings = customReportAutomationSettings;

            // Account and billing manager lists still go through the List<object> cast; items must
            // be boxed ints or the cast throws outside the try.
            string acctMgrIds = customReport.AccountManagerIDs.Any() ? String.Join(",", ((List<object>)customReport.AccountManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
            string billMgrIds = customReport.BillingManagerIDs.Any() ? String.Join(",", ((List<object>)customReport.BillingManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
            // The work code, department, staff and project type collections are enumerated as they
            // are, without the List<object> cast; each element is still cast to int, and an empty
            // collection gives "".
            string wcIds = customReport.workCodeIDValues.Any() ? String.Join(",", (customReport.workCodeIDValues).Select(x => (int)x).ToList()) : string.Empty;
            string deptIds = customReport.departmentIDValues.Any() ? String.Join(",", (customReport.departmentIDValues).Select(x => (int)x).ToList()) : string.Empty;
            string staffIds = customReport.staffIDs.Any() ? String.Join(",", (customReport.staffIDs).Select(x => (int)x).ToList()) : string.Empty;
            string projTypeds = customReport.projectTypeIDs.Any() ? String.Join(",", (customReport.projectTypeIDs).Select(x => (int)x).ToList()) : string.Empty;
            // Contact IDs use the List<object> cast again, e.g. 11 and 20 give "11,20".
            string contactIds = customReport.ContactIDs.Any() ? String.Join(",", ((List<object>)customReport.ContactIDs).Select(x => (int)x).ToList()) : string.Empty;
            // Here the office company list supplies the office count and the company name lookup,
            // using its first entry or 0. This loader is not given the office company ID string; it
            // takes BillingOfficeCompanyIDs as stored instead.
            int officeCompanyId = customReport.OfficeCompanyIDs.Any() ? (int)customReport.OfficeCompanyIDs.FirstOrDefault() : 0;

            // Only the loading and export are guarded; the ID preparation above is not.
            try
            {
                _logger.Trace("[Report Automation Module] Generating WIP summary report.");

                // The argument order follows LoadWIPSummaryReport, which takes the ID strings
                // first and the reporting dates later. This differs from the other loaders in this
                // file. The office count comes from OfficeCompanyIDs, as the company name does.
                var data = ReportsGenerator.ReportGenerator.LoadWIPSummaryReport(acctMgrIds,
                                                                                billMgrIds,
                                                                                wcIds,
                                                                                deptIds,
                                                                                staffIds,
                                                                                customReport.BillingOfficeCompanyIDs,
                                                                                projTypeds,
                                                                                contactIds,
                                                                                customReport.GroupByContact,
                                                                                customReport.ReportingPeriodPriorDate,
                                                                                customReport.ReportingPeriodForwardDate,
                                                                                ReportsGenerator.ReportGenerator.GetMyCompanyName(),
                                                                                ReportUtility.REPORT_VERSION_STRING,
                                                                                customReport.OfficeCompanyIDs.Any() ? customReport.OfficeCompanyIDs.Count() : 0,
                                                                                ReportsGenerator.ReportGenerator.GetMyCompanyNameByID(officeCompanyId),
                                                                                customReport.AcctMgrText,
                                                                                customReport.BillMgrText,
                                                                                customReport.CompanyText,
                                                                                customReport.DepartmentText,
                                                                                customReport.StaffText,
                                                                                customReport.WorkCodeText,
                                                                                customReport.IncludeExpenses,
                                                                                customReport.CustomDescription,
                                                                                customReport.TitlePerPage);

                // "WIPReport_Summary" is the prefix passed to GetFileName; the resulting path is
                // returned on success.
                reportPath = GetFileName("WIPReport_Summary");
                ReportsGenerator.ReportGenerator.ExportReport(data, _logger, reportPath);
            }
            catch (Exception ex)
            {
                // Needed because reportPath already holds the GetFileName result if ExportReport
                // throws.
                reportPath = string.Empty;
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }

            // The export path, or an empty string after a caught failure.
            return reportPath;
        }

        /// <summary>
        /// This function generates the WIP full report.
        /// </summary>
        /// <param name="customReport">Report object to be generated</param>
        /// <returns>Path to the generated report</returns>
        private string GenerateWIPFullReport(LinqLayer.CustomReports customReport)
        {
            // Empty unless the try reaches GetFileName and the export completes without throwing.
            string reportPath = string.Empty;
            // Captured before the parameter is replaced, then put back onto the deserialized copy.
            LinqLayer.CustomReportAutomationSettings customReportAutomationSettings = customReport.AutomationSettings;
            LinqLayer.ReportsCustom reportsCustom = customReport.ReportsCustomTable;
            // Every option used below, including the grouping, sorting and show flags, comes from
            // this rebuilt copy.
            XmlSerializer ser = new XmlSerializer(typeof(LinqLayer.CustomReports));
            StringReader sr = new StringReader(customReport.SerializedString);
            customReport = (LinqLayer.CustomReports)ser.Deserialize(sr);
            // Overrides the deserialized values for these two properties with the caller's.
            customReport.ReportsCustomTable = reportsCustom;
            customReport.AutomationSettings = customReportAutomationSettings;

            // Manager lists use the List<object> cast and unbox each item to int; an empty list
            // gives "".
            string acctMgrIds = customReport.AccountManagerIDs.Any() ? String.Join(",", ((List<object>)customReport.AccountManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
            string billMgrIds = customReport.BillingManagerIDs.Any() ? String.Join(",", ((List<object>)customReport.BillingManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
            // Project type, staff, work code and department collections are joined without the
            // List<object> cast, each element cast to int.
            string projTypeds = customReport.projectTypeIDs.Any() ? String.Join(",", (customReport.projectTypeIDs).Select(x => (int)x).ToList()) : string.Empty;
            string staffIds = customReport.staffIDs.Any() ? String.Join(",", (customReport.staffIDs).Select(x => (int)x).ToList()) : string.Empty;
            string wcIds = customReport.workCodeIDValues.Any() ? String.Join(",", (customReport.workCodeIDValues).Select(x => (int)x).ToList()) : string.Empty;
            string deptIds = customReport.departmentIDValues.Any() ? String.Join(",", (customReport.departmentIDValues).Select(x => (int)x).ToList()) : string.Empty;
            // BillingEntityTypesIDs is joined the same way and passed as coTypeIds; an empty
            // collection gives "".
            string coTypeIds = customReport.BillingEntityTypesIDs.Any() ? String.Join(",", (customReport.BillingEntityTypesIDs).Select(x => (int)x).ToList()) : string.Empty;
            // Contact IDs go through the List<object> cast like the manager lists.
            string contactIds = customReport.ContactIDs.Any() ? String.Join(",", ((List<object>)customReport.ContactIDs).Select(x => (int)x).ToList()) : string.Empty;
            // First office company ID or 0, used only for the company name lookup.
            int officeCompanyId = customReport.OfficeCompanyIDs.Any() ? (int)customReport.OfficeCompanyIDs.FirstOrDefault() : 0;

            // Exceptions from loading or export are caught below; earlier setup failures reach the
            // caller.
            try
            {
                _logger.Trace("[Report Automation Module] Generating WIP full report.");

                // This loader also takes the billing status ID and its selected value, and gets
                // BillingOfficeCompanyIDs as stored. No office company ID string is built for it;
                // the office count and company name come from OfficeCompanyIDs. With over forty
                // positional arguments, the order must match LoadWIPFullReport exactly.
                var data = ReportsGenerator.ReportGenerator.LoadWIPFullReport(customReport.ReportingPeriodPriorDate,
                                                                            customReport.ReportingPeriodForwardDate,
                                                                            customReport.SortPrimaryText,
                                                                            acctMgrIds,
                                                                            billMgrIds,
                                                                            customReport.BillingOfficeCompanyIDs,
                                                                            projTypeds,
                                                                            staffIds,
                                                                            wcIds,
                                                                            customReport.BillingStatusID,
                                                                            customReport.billingStatusSelectedValue,
                                                                            deptIds,
                                                                            coTypeIds,
                                                                            contactIds,
                                                                            customReport.GroupByContact,
                                                                            customReport.WIPGrpByAcctMgr,
                                                                            customReport.WIPSubGrpOrder,
                                                                            customReport.GroupWorkCodeGroup,
                                                                            customReport.GroupProject,
                                                                            customReport.SortSecondaryText,
                                                                            customReport.ShowSummaries,
                                                                            ReportsGenerator.ReportGenerator.GetMyCompanyName(),
                                                                            ReportUtility.REPORT_VERSION_STRING,
                                                                            customReport.OfficeCompanyIDs.Any() ? customReport.OfficeCompanyIDs.Count() : 0,
                                                                            ReportsGenerator.ReportGenerator.GetMyCompanyNameByID(officeCompanyId),
                                                                            customReport.OneAcctMgrPerPage,
                                                                            customReport.ShowBillingHistory,
                                                                            customReport.SuppressSubTotals,
                                                                            customReport.CustomDescription,
                                                                            customReport.AcctMgrText,
                                                                            customReport.BillMgrText,
                                                                            customReport.CompanyText,
                                                                            customReport.DepartmentText,
                                                                            customReport.StaffText,
                                                                            customReport.WorkCodeText,
                                                                            customReport.OneContactPerPage,
                                                                            customReport.ShowSortSubtotals,
                                                                            customReport.ShowExpMil,
                                                                            customReport.ShowFullAging,
                                                                            customReport.IncludeExpenses,
                                                                            customReport.ShowWriteUpHistory,
                                                                            customReport.ProjShowNotes,
                                                                            customReport.TitlePerPage,
                                                                            customReport.ShowStaffCosts,
                                                                            customReport.ShowAdjustments);

                // "WIPReport_Full" is the prefix for this output; the resulting path is returned
                // on success.
                reportPath = GetFileName("WIPReport_Full");
                ReportsGenerator.ReportGenerator.ExportReport(data, _logger, reportPath);
            }
            catch (Exception ex)
            {
                // Discards the path already set by GetFileName when the export fails.
                reportPath = string.Empty;
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }

            // The exported file's path, or an empty string after a logged failure.
            return reportPath;
        }

        /// <summary>
        /// This function generates the WIP aged summary report.
        /// </summary>
        /// <param name="customReport">Report object to be generated</param>
        /// <returns>Path to the generated report</returns>
        private string GenerateWIPAgedSummaryReport(LinqLayer.CustomReports customReport)
        {
            // Set to a real path only once the try reaches GetFileName.
            string reportPath = string.Empty;
            // Kept from the incoming object so they can be restored after the parameter is
            // replaced.
            LinqLayer.CustomReportAutomationSettings customReportAutomationSettings = customReport.AutomationSettings;
            LinqLayer.ReportsCustom reportsCustom = customReport.ReportsCustomTable;
            // Rebuilds the report definition from SerializedString; the dates, IDs and flags below
            // are read from it.
            XmlSerializer ser = new XmlSerializer(typeof(LinqLayer.CustomReports));
            StringReader sr = new StringReader(customReport.SerializedString);
            customReport = (LinqLayer.CustomReports)ser.Deserialize(sr);
            // Restores the caller's values for these two properties on the deserialized copy.
            customReport.ReportsCustomTable = reportsCustom;
            customReport.AutomationSettings = customReportAutomationSettings;

            // Manager IDs are unboxed from List<object> and joined, e.g. 2 and 6 give "2,6"; an
            // empty list gives "".
            string acctMgrIds = customReport.AccountManagerIDs.Any() ? String.Join(",", ((List<object>)customReport.AccountManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
            string billMgrIds = customReport.BillingManagerIDs.Any() ? String.Join(",", ((List<object>)customReport.BillingManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
            string contactIds = customReport.ContactIDs.Any() ? String.Join(",", ((List<object>)customReport.ContactIDs).Select(x => (int)x).ToList()) : string.Empty;
            // Unlike the WIP summary and full methods, this one joins OfficeCompanyIDs into a
            // string, because its loader takes that string rather than BillingOfficeCompanyIDs.
            string officeCompanyIds = customReport.OfficeCompanyIDs.Any() ? String.Join(",", ((List<object>)customReport.OfficeCompanyIDs).Select(x => (int)x).ToList()) : string.Empty;
            // First office company ID or 0, used only for the company name lookup.
            int officeCompanyId = customReport.OfficeCompanyIDs.Any() ? (int)customReport.OfficeCompanyIDs.FirstOrDefault() : 0;

            try
            {
                // Loading and export inside this try are the only steps whose failure turns into
                // an empty return.
                _logger.Trace("[Report Automation Module] Generating WIP aged summary report.");

                // The count passed before officeCompanyIds comes from OfficeCompanyIDs too, so the
                // two values agree. The argument order must match LoadWIPAgedSummaryReport.
                var data = ReportsGenerator.ReportGenerator.LoadWIPAgedSummaryReport(customReport.ReportingPeriodPriorDate,
                                                                                    customReport.ReportingPeriodForwardDate,
                                                                                    customReport.IncludeExpenses,
                                                                                    customReport.SortPrimaryText,
                                                                                    acctMgrIds,
                                                                                    billMgrIds,
                                                                                    customReport.OfficeCompanyIDs.Any() ? customReport.OfficeCompanyIDs.Count() : 0,
                                                                                    officeCompanyIds,
                                                                                    contactIds,
                                                                                    customReport.GroupByAccountManager,
                                                                                    customReport.BillingGrpBillingMgr,
                                                                                    customReport.TitlePerPage,
                                                                                    ReportsGenerator.ReportGenerator.GetMyCompanyName(),
                                                                                    ReportUtility.REPORT_VERSION_STRING,
                                                                                    ReportsGenerator.ReportGenerator.GetMyCompanyNameByID(officeCompanyId),
                                                                                    customReport.AcctMgrText,
                                                                                    customReport.CustomDescription,
                                                                                    customReport.BillMgrText);

                // "WIPAgedReport_Summary" is the prefix for this output; the resulting path is
                // returned on success.
                reportPath = GetFileName("WIPAgedReport_Summary");
                ReportsGenerator.ReportGenerator.ExportReport(data, _logger, reportPath);
            }
            catch (Exception ex)
            {
                // Clears the path from GetFileName so a failed export does not return a file path.
                reportPath = string.Empty;
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }

            // Either the exported file's path or an empty string, never null.
            return reportPath;
        }
        #endregion
    }
}
