/*
 * Builds current status, staff activity and staff time sheet reports for the automation module and
 * exports each one to a file. Each generator first rebuilds the full report definition by
 * XML-deserializing the report's SerializedString. It keeps the table row and automation settings
 * from the incoming object and copies them onto the rebuilt one. The generator then turns the
 * definition's ID lists into comma-separated filter strings or a staff ID list. It passes these to
 * the matching ReportGenerator loader and exports the result under a path from GetFileName. Every
 * generator returns that path, or an empty string when loading or exporting throws. Staff reports
 * go through GenerateStaffReport, which dispatches on the report type.
 */
using Common.Logging;
using LinqLayer;
using Ninject;
using CustomReportsAutomation.Module.Services;
using ReportsGenerator;
using System;
using System.IO;
using System.Linq;
using System.Xml.Serialization;

namespace CustomReportsAutomation.Module.Modules
{
    public partial class CustomReportAutomationModule : ICustomReportAutomationModule
    {
        #region Private Methods

        /// <summary>
        /// Returns the exported file path, or an empty string when the load or export fails;
        /// callers can test for the empty string to detect failure.
        /// </summary>
        private string GenerateCurrentStatusReport(CustomReports customReport)
        {
            string generatedReportFullPaths = string.Empty;
            CustomReportAutomationSettings automationSettings = customReport.AutomationSettings;
            ReportsCustom reportsCustom = customReport.ReportsCustomTable;
            // The incoming object is replaced by a copy rebuilt from its serialized form, and its
            // table row and automation settings are saved beforehand and reattached after.
            // Deserialization is outside the try block, so a malformed SerializedString throws to
            // the caller instead of returning an empty string.
            XmlSerializer serializer = new XmlSerializer(typeof(CustomReports));
            using (StringReader strReader = new StringReader(customReport.SerializedString))
            {
                customReport = (CustomReports)serializer.Deserialize(strReader);
                customReport.ReportsCustomTable = reportsCustom;
                customReport.AutomationSettings = automationSettings;
            }
            // Each ID list becomes a comma-separated string of ints for the loader's filters, for
            // example [3, 7, 12] gives "3,7,12", and an empty list gives an empty string.
            string projAcctMgrIds = customReport.ProjAcctMgrIDs.Any() ? string.Join(",", customReport.ProjAcctMgrIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projCompanyIds = customReport.ProjectCompanyIDs.Any() ? string.Join(",", customReport.ProjectCompanyIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projAssignmentIds = customReport.ProjectAssignmentIDs.Any() ? string.Join(",", customReport.ProjectAssignmentIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projBillingMgrIds = customReport.ProjectBillingMgrIDs.Any() ? string.Join(",", customReport.ProjectBillingMgrIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projProjMgrIds = customReport.ProjProjectMgrIDs.Any() ? string.Join(",", customReport.ProjProjectMgrIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projAssignedToIds = customReport.ProjectAssignedStaffIDs.Any() ? string.Join(",", customReport.ProjectAssignedStaffIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projLocationIds = customReport.ProjectLocationIDs.Any() ? string.Join(",", customReport.ProjectLocationIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projYearIds = customReport.ProjectYears.Any() ? string.Join(",", customReport.ProjectYears.Select(x => (int)x).ToList()) : string.Empty;
            string projProjDescIds = customReport.ProjectDescIDs.Any() ? string.Join(",", customReport.ProjectDescIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projOfficeIds = customReport.ProjectOfficeIDValues.Any() ? string.Join(",", customReport.ProjectOfficeIDValues.Select(x => (int)x).ToList()) : string.Empty;
            string projLeadIds = customReport.ProjectLeadIDs.Any() ? string.Join(",", customReport.ProjectLeadIDs.Select(x => (int)x).ToList()) : string.Empty;
            // Only the first office ID is used to look up the company name printed on the report;
            // with no offices selected the lookup gets 0.
            int projOfficeId = customReport.ProjectOfficeIDValues.Any() ? (int)customReport.ProjectOfficeIDValues.FirstOrDefault() : 0;

            try
            {
                _logger.Trace("[Report Automation Module] Generating current status report.");
                ReportDataHolder reportData = ReportGenerator.LoadCurrentStatusReport(customReport.ProjPrimarySortText, customReport.ProjSecondarySortText,
                    customReport.IncludeAccountNumber, projAcctMgrIds, projCompanyIds, projAssignmentIds, customReport.ShowUnprocessedProjects,
                    customReport.ShowUnprocessedProjectsVisible, projBillingMgrIds, projProjMgrIds,
                    projAssignedToIds, projLocationIds, projYearIds, projProjDescIds,
                    projOfficeIds, projLeadIds, customReport.ProjectDIOOperator, customReport.DIODays.ToString(),
                    customReport.AsOfToday, customReport.ReportingPeriodPriorDate, customReport.ReportingPeriodForwardDate,
                    customReport.ProjGrpByAcctMgr, ReportGenerator.GetMyCompanyName(), ReportUtility.REPORT_VERSION_STRING,
                    customReport.ProjectOfficeIDValues.Any() ? customReport.ProjectOfficeIDValues.Count() : 0, ReportGenerator.GetMyCompanyNameByID(projOfficeId),
                    customReport.CustomDescription, customReport.HideProjectNotes);
                // The path is assigned before the export runs, so the catch must blank it to keep
                // a failed export from returning a path to a missing or partial file.
                generatedReportFullPaths = GetFileName("CurrentStatusReport");
                ReportGenerator.ExportReport(reportData, _logger, generatedReportFullPaths);
            }
            catch (Exception ex)
            {
                generatedReportFullPaths = string.Empty;
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }
            return generatedReportFullPaths;
        }

        /// <summary>
        /// Wraps the definition in the Staff group's report manager so its Id identifies which
        /// staff report it is, then hands the original definition to the matching generator.
        /// </summary>
        private string GenerateStaffReport(CustomReports customReport)
        {
            string generatedReportFullPaths = string.Empty;
            CustomReport liqReportEntity = new CustomReport(new ReportManager(ReportManager.Group.Staff), customReport);
            
            switch (liqReportEntity.Id)
            {
                case (int)ReportManager.CustomReportTypes.StaffActivity:
                    generatedReportFullPaths = GenerateStaffActivityReport(customReport);
                    break;
                case (int)ReportManager.CustomReportTypes.StaffTime:
                    generatedReportFullPaths = GenerateStaffTimeSheetReport(customReport);
                    break;
                // Any other staff report type produces no file and returns an empty string, the
                // same result as a failed generation.
                default:
                    break;
            }

            return generatedReportFullPaths;
        }

        /// <summary>
        /// Follows the same deserialize, build filters, load and export steps as the current status
        /// report, with staff-specific filters and flags.
        /// </summary>
        private string GenerateStaffActivityReport(CustomReports customReport)
        {
            string generatedReportFullPaths = string.Empty;
            CustomReportAutomationSettings automationSettings = customReport.AutomationSettings;
            ReportsCustom reportsCustom = customReport.ReportsCustomTable;
            XmlSerializer serializer = new XmlSerializer(typeof(CustomReports));
            using (StringReader strReader = new StringReader(customReport.SerializedString))
            {
                customReport = (CustomReports)serializer.Deserialize(strReader);
                customReport.ReportsCustomTable = reportsCustom;
                customReport.AutomationSettings = automationSettings;
            }
            // Each staff filter list is joined the same way, for example [5, 8] gives "5,8", and
            // an empty list gives an empty string.
            string staffIDs = customReport.StaffStaffIDs.Any() ? string.Join(",", customReport.StaffStaffIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projTypeIDs = customReport.StaffProjectTypeIDs.Any() ? string.Join(",", customReport.StaffProjectTypeIDs.Select(x => (int)x).ToList()) : string.Empty;
            string contactIDs = customReport.StaffContactIDs.Any() ? string.Join(",", customReport.StaffContactIDs.Select(x => (int)x).ToList()) : string.Empty;
            string assignedByIDs = customReport.StaffAssignedByIDs.Any() ? string.Join(",", customReport.StaffAssignedByIDs.Select(x => (int)x).ToList()) : string.Empty;
            string contactTypeIDs = customReport.StaffContactTypeIDs.Any() ? string.Join(",", customReport.StaffContactTypeIDs.Select(x => (int)x).ToList()) : string.Empty;
            string entityIDs = customReport.StaffEntityTypeIDs.Any() ? string.Join(",", customReport.StaffEntityTypeIDs.Select(x => (int)x).ToList()) : string.Empty;
            string professionIDs = customReport.StaffProfessionIDs.Any() ? string.Join(",", customReport.StaffProfessionIDs.Select(x => (int)x).ToList()) : string.Empty;
            string officeIDs = customReport.StaffOfficeIDValues.Any() ? string.Join(",", customReport.StaffOfficeIDValues.Select(x => (int)x).ToList()) : string.Empty;
            string accountMgrIDs = customReport.StaffAccountMgrIDs.Any() ? string.Join(",", customReport.StaffAccountMgrIDs.Select(x => (int)x).ToList()) : string.Empty;
            string priorityIDs = customReport.StaffPriorityIDs.Any() ? string.Join(",", customReport.StaffPriorityIDs.Select(x => (int)x).ToList()) : string.Empty;
            string eventTypeIDs = customReport.StaffEventTypeIDs.Any() ? string.Join(",", customReport.StaffEventTypeIDs.Select(x => (int)x).ToList()) : string.Empty;
            // The first selected office supplies the company name on the report; 0 is used when no
            // office is selected.
            int officeId = customReport.StaffOfficeIDValues.Any() ? (int)customReport.StaffOfficeIDValues.FirstOrDefault() : 0;

            try
            {
                _logger.Trace("[Report Automation Module] Generating staff activity report.");
                // Contact groups are turned into a filter by GetContactGroupsWhere rather than
                // joined here like the other ID lists.
                ReportDataHolder reportData = ReportGenerator.LoadStaffActivityReport(customReport.StaffIncludeAcctNumber, customReport.FilterDateBy,
                    customReport.ReportingPeriodPriorDate, customReport.ReportingPeriodForwardDate,
                    customReport.StaffToDos, customReport.StaffCalls, customReport.StaffProjects, customReport.StaffSchedules,
                    customReport.StaffTimeCards, customReport.StaffNotes, customReport.StaffAssignments, customReport.StaffDocuments,
                    staffIDs, projTypeIDs, contactIDs, assignedByIDs, contactTypeIDs, entityIDs, professionIDs,
                    ReportGenerator.GetContactGroupsWhere(customReport.StaffContactGroupIDs), customReport.StaffIncludeCompleted,
                    officeIDs, accountMgrIDs, priorityIDs, eventTypeIDs, customReport.SearchStaffNotes, customReport.SearchStaffNotesFor,
                    customReport.StaffGrpByAcctMgr, customReport.StaffSortByText, customReport.ShowLastTimeStampOnly,
                    ReportGenerator.GetMyCompanyName(), ReportUtility.REPORT_VERSION_STRING,
                    customReport.StaffOfficeIDValues.Any() ? customReport.StaffOfficeIDValues.Count : 0, ReportGenerator.GetMyCompanyNameByID(officeId),
                    customReport.StaffAssignedByText, customReport.StaffStaffText, customReport.StaffProjectText, customReport.StaffContactText,
                    customReport.StaffShowNotesResults, customReport.StaffOneAcctMgrPerPage,
                    customReport.IncludeCheckList, customReport.CustomDescription,
                    customReport.StaffShowCompletedDate, customReport.StaffHideBudget);
                generatedReportFullPaths = GetFileName("StaffActivityReport");
                ReportGenerator.ExportReport(reportData, _logger, generatedReportFullPaths);
            }
            catch (Exception ex)
            {
                // Blanking the path makes a failed load or export return an empty string instead
                // of the file name picked earlier.
                generatedReportFullPaths = string.Empty;
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }
            
            return generatedReportFullPaths;
        }

        /// <summary>
        /// Chooses one of four time sheet loaders from the payroll flags: expense report first,
        /// then multi-staff or single summary, else the detail sheet. It also computes the date
        /// range the chosen loader reports on.
        /// </summary>
        private string GenerateStaffTimeSheetReport(CustomReports customReport)
        {
            string generatedReportFullPaths = string.Empty;
            CustomReportAutomationSettings automationSettings = customReport.AutomationSettings;
            ReportsCustom reportsCustom = customReport.ReportsCustomTable;
            XmlSerializer serializer = new XmlSerializer(typeof(CustomReports));
            using (StringReader strReader = new StringReader(customReport.SerializedString))
            {
                customReport = (CustomReports)serializer.Deserialize(strReader);
                customReport.ReportsCustomTable = reportsCustom;
                customReport.AutomationSettings = automationSettings;
            }
            bool payrollDayOption = customReport.StaffPayrolloptCurrentDay;
            bool payrollMonthOption = customReport.StaffPayrolloptCurrentMonth;
            bool payrollPeriodOption = customReport.StaffPayrolloptCurrentPeriod;
            bool payrollWeekOption = customReport.StaffPayrolloptCurrentWeek;
            bool payrollDateRangeOption = customReport.StaffPayrolloptDateRange;
            bool payrollExpenseReport = customReport.StaffPayrolloptExpenseReport;
            // FirstOrDefault yields 0 when no staff is selected; the single-staff summary and
            // detail loaders use only this first ID, while the full list feeds the expense and
            // multi-staff loaders.
            int staffID = (from x in customReport.StaffStaffIDs select (int)x).FirstOrDefault();
            var staffIDList = (from x in customReport.StaffStaffIDs select (int)x).ToList();
            int myOfficeID = customReport.StaffOfficeIDValues.Any() ? (int)customReport.StaffOfficeIDValues.FirstOrDefault() : 0;
            // The payroll flags and office pick the reporting range, relative to the current local
            // time or the stored prior and forward dates; the result must hold the start at index
            // 0 and the end at index 1.
            DateTime[] payrollDates = ReportGenerator.CalculatePayrollDates(DateTime.Now, myOfficeID,
                payrollDayOption, payrollMonthOption,
                payrollPeriodOption, payrollWeekOption,
                payrollDateRangeOption, payrollExpenseReport,
                customReport.ReportingPeriodPriorDate, customReport.ReportingPeriodForwardDate);
            DateTime fromDate = payrollDates[0];
            DateTime toDate = payrollDates[1];
            // Unlike the other generators, the file name is picked before the try block, so an
            // exception from GetFileName reaches the caller.
            generatedReportFullPaths = GetFileName("StaffTimeReport");

            try
            {
                ReportDataHolder reportData;
                _logger.Trace("[Report Automation Module] Generating staff time sheet report.");

                // The expense flag takes precedence over the summary/detail choice, and the
                // expense loader receives the whole staff list.
                if (payrollExpenseReport)
                {
                    reportData = ReportGenerator.LoadExpenseReport(fromDate, toDate, staffIDList, myOfficeID,
                        ReportGenerator.GetMyCompanyNameByID(myOfficeID), ReportUtility.REPORT_VERSION_STRING);
                }
                else if (customReport.StaffPayrollchkSummaryDetail)
                {
                    // Example: staff [4, 9] with all-staff off uses the multi-staff summary for
                    // both; with all-staff on, or no staff selected, the single summary below is
                    // used with staffID.
                    if (customReport.StaffStaffIDs.Any() && !customReport.StaffPayrollchkAllStaff)
                    {
                        reportData = ReportGenerator.LoadTimeSheetMultiStaffSummaryReport(staffIDList, fromDate, toDate,
                            customReport.StaffPayrollchkShowZeroAmts, customReport.StaffPayrollchkCalculateOverTime,
                            customReport.StaffPayrollcboOTCalcType, myOfficeID,
                            ReportGenerator.GetMyCompanyNameByID(myOfficeID), ReportUtility.REPORT_VERSION_STRING);
                    }
                    else
                    {
                        reportData = ReportGenerator.LoadTimeSheetSummaryReport(customReport.StaffPayrollchkAllStaff, staffID,
                            fromDate, toDate, customReport.StaffPayrollchkSalary, customReport.StaffPayrollchkHourly,
                            customReport.StaffPayrollchkShowZeroAmts, customReport.StaffPayrollchkCalculateOverTime,
                            customReport.StaffPayrollcboOTCalcType, myOfficeID,
                            ReportGenerator.GetMyCompanyNameByID(myOfficeID), ReportUtility.REPORT_VERSION_STRING);
                    }
                }
                else
                {
                    // The detail sheet covers one staff member only, so with staff [4, 9] selected
                    // it reports on 4 alone.
                    reportData = ReportGenerator.LoadTimeSheetDetailReport(fromDate, toDate, staffID,
                        customReport.StaffPayrollchkSubTotalByDate, customReport.StaffPayrollchkNotesSeparateLine,
                        customReport.StaffPayrollchkHideNotes, customReport.StaffPayrollchkShowProjects, customReport.StaffPayrollchkHideStartEnd,
                        customReport.StaffPayrollchkCalculateOverTime, customReport.StaffPayrollcboOTCalcType, myOfficeID,
                        ReportGenerator.GetMyCompanyNameByID(myOfficeID), ReportUtility.REPORT_VERSION_STRING);
                }

                ReportGenerator.ExportReport(reportData, _logger, generatedReportFullPaths);
            }
            catch (Exception ex)
            {
                // Any load or export exception clears the pre-assigned path, so an empty string
                // tells the caller that no report was produced.
                generatedReportFullPaths = string.Empty;
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }

            return generatedReportFullPaths;
        }
        #endregion
    }
}
