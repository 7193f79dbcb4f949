/*
 * Each method turns a stored report definition, held as XML in SerializedString, into an exported
 * report file and returns that file's name. The generators first deserialize a fresh CustomReports
 * from the XML and copy back the ReportsCustomTable and AutomationSettings taken from the incoming
 * object. They then flatten each ID filter list into a comma-separated string, pass everything
 * positionally to a ReportGenerator Load method, get a name from GetFileName and export to it.
 * GenerateProjectReport only dispatches: it picks a generator by report Id and selected view and
 * passes it the original, undeserialized object. Failures inside the try blocks are logged at
 * Debug level and give an empty string, which callers must treat as "no file".
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Serialization;
using System.Net.Mail;
using System.Data.Linq.Mapping;
using AlneBex.ServiceModel;
using AlneBex.Jobs;
using CustomReportsAutomation.Module.Services;
using LinqLayer;
using ReportsGenerator;
using Common.Logging;
using Ninject;
using Ninject.Extensions.Conventions;

namespace CustomReportsAutomation.Module.Modules
{
    public partial class CustomReportAutomationModule : ICustomReportAutomationModule
    {

        /// <summary>
        /// param CustomReports customReport
        /// </summary>
        private string GenerateCustomFieldReport(CustomReports customReport)
        {
            #region Variables
            // Stays empty unless generation and export both succeed, so the empty string is the
            // failure signal for the caller.
            string result = string.Empty;
            // Captured before the parameter is reassigned at deserialization, so these two values
            // come from the caller's object, not from the XML.
            CustomReportAutomationSettings automationSettings = customReport.AutomationSettings;
            ReportsCustom reportDetails = customReport.ReportsCustomTable;
            XmlSerializer serializer = new XmlSerializer(typeof(CustomReports));
            // The whole definition is rebuilt from SerializedString, so the filter values used
            // below come from the stored XML, whatever the incoming object's own properties hold.
            StringReader stringReader = new StringReader(customReport.SerializedString);
            // Deserialization runs before the try block, so malformed XML throws to the caller
            // instead of giving the empty-string result. The reassignment replaces only the local
            // reference, and the caller's object is left unchanged.
            customReport = (CustomReports)serializer.Deserialize(stringReader);
            // Puts the captured table record and settings onto the freshly deserialized copy so it
            // carries the same values the caller passed in.
            customReport.ReportsCustomTable = reportDetails;
            customReport.AutomationSettings = automationSettings;

            // When the list has no items, an empty list is passed instead, so
            // LoadCustomFieldReport receives a list either way.
            List<CustomReports.ContactField> contactFields = customReport.ContactFields.Any() ? customReport.ContactFields : new List<CustomReports.ContactField>();
            // Only the first selected office names the company header. For example, offices [7,
            // 12] give officeID 7, and no offices give 0.
            int officeID = customReport.ContactOfficeIDsValue.Any() ? customReport.ContactOfficeIDsValue.FirstOrDefault() : 0;
            #endregion

            try
            {
                _logger.Trace("[Report Automation Module] Generating custom field report.");
                // Arguments are positional and must match LoadCustomFieldReport's parameter order.
                // The office count passed here is the number of selected offices, so [7, 12] gives
                // 2 and an empty list gives 0.
                ReportDataHolder reportDataHolder = ReportGenerator.LoadCustomFieldReport(
                    contactFields,
                    -1,
                    customReport.contactFLPCustomFiltersSQL,
                    customReport.PageOrientation,
                    ReportGenerator.GetMyCompanyName(),
                    ReportUtility.REPORT_VERSION_STRING,
                    customReport.ContactOfficeIDsValue.Any() ? customReport.ContactOfficeIDsValue.Count() : 0,
                    ReportGenerator.GetMyCompanyNameByID(officeID),
                    customReport.CustomDescription);

                // The name is assigned before export, so a failed export must clear it again in
                // the catch block.
                result = GetFileName("CustomFieldReport");
                ReportGenerator.ExportReport(reportDataHolder, _logger, result);
            }
            catch (Exception ex)
            {
                // Clears any name already assigned so a report whose export threw is never
                // reported as produced.
                result = string.Empty;
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }

            return result;
        }

        /// <summary>
        /// param CustomReports customReport
        /// </summary>
        private string GeneratePortalContactsReport(CustomReports customReport)
        {
            #region Variables
            string result = string.Empty;
            CustomReportAutomationSettings automationSettings = customReport.AutomationSettings;
            ReportsCustom reportDetails = customReport.ReportsCustomTable;
            XmlSerializer serializer = new XmlSerializer(typeof(CustomReports));
            // Same rebuild-and-restore sequence as the custom field report, so the restored table
            // and settings again come from the caller's object.
            StringReader stringReader = new StringReader(customReport.SerializedString);
            customReport = (CustomReports)serializer.Deserialize(stringReader);
            customReport.ReportsCustomTable = reportDetails;
            customReport.AutomationSettings = automationSettings;

            // Each filter list becomes a comma-separated string of int values. For example, [3, 5,
            // 9] gives "3,5,9", and an empty list gives the empty string rather than null.
            string customReportContactTypeIDString = customReport.ContactFilterContactTypeIDs.Any() ? string.Join(",", customReport.ContactFilterContactTypeIDs.Select(x => (int)x).ToList()) : string.Empty;
            string customReportContactEntityTypeIDString = customReport.ContactFilterEntityTypeIDs.Any() ? string.Join(",", customReport.ContactFilterEntityTypeIDs.Select(x => (int)x).ToList()) : string.Empty;
            string contactFilterAccountManagerString = customReport.ContactFilterAccountManager.Any() ? string.Join(",", customReport.ContactFilterAccountManager.Select(x => (int)x).ToList()) : string.Empty;
            string contactFilterBillingManagerString = customReport.ContactFilterBillingManager.Any() ? string.Join(",", customReport.ContactFilterBillingManager.Select(x => (int)x).ToList()) : string.Empty;
            string contactOfficeIDsValueString = customReport.ContactOfficeIDsValue.Any() ? string.Join(",", customReport.ContactOfficeIDsValue.Select(x => (int)x).ToList()) : string.Empty;
            // First selected office, or 0 when none is selected. It is used only to look up the
            // company name for the header.
            int officeID = customReport.ContactOfficeIDsValue.Any() ? customReport.ContactOfficeIDsValue.FirstOrDefault() : 0;

            #endregion

            try
            {
                _logger.Trace("[Report Automation Module] Generating portal contacts report.");
                // Each filter goes in as a pair: an element count and the joined string built
                // above, with a count of 0 paired with an empty string. The positional order must
                // match LoadPortalContactsReport exactly, because many adjacent parameters share
                // the same type.
                ReportDataHolder reportDataHolder = ReportGenerator.LoadPortalContactsReport(customReport.IncludeAccountNumber,
                     ReportGenerator.GetContactGroupsWhere(customReport.ContactGroupIDs),
                     customReport.ContactSortBy,
                     customReport.UnsyncedOnly,
                     customReport.ContactFilterContactTypeIDs.Any() ? customReport.ContactFilterContactTypeIDs.Count() : 0,
                     customReportContactTypeIDString,
                     customReport.ContactFilterEntityTypeIDs.Any() ? customReport.ContactFilterEntityTypeIDs.Count() : 0,
                     customReportContactEntityTypeIDString,
                     customReport.ContactFilterAccountManager.Any() ? customReport.ContactFilterAccountManager.Count() : 0,
                     contactFilterAccountManagerString,
                     customReport.ContactFilterBillingManager.Any() ? customReport.ContactFilterBillingManager.Count() : 0,
                     contactFilterBillingManagerString,
                     customReport.ContactOfficeIDsValue.Any() ? customReport.ContactOfficeIDsValue.Count() : 0,
                     contactOfficeIDsValueString,
                     ReportGenerator.GetMyCompanyName(),
                     ReportUtility.REPORT_VERSION_STRING,
                     customReport.CustomDescription,
                     ReportGenerator.GetMyCompanyNameByID(officeID)
                 );

                // Prefix that distinguishes this export's file name from the other report types.
                result = GetFileName("PortalContactsReport");
                ReportGenerator.ExportReport(reportDataHolder, _logger, result);
            }
            catch (Exception ex)
            {
                result = string.Empty;
                // Exceptions from loading, naming or exporting all end here. The details go only
                // to the Debug log.
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }

            return result;
        }

        /// <summary>
        /// param CustomReports customReport
        /// </summary>
        private string GenerateProjectReport(CustomReports customReport)
        {
            #region Variables
            // Stays empty when no branch below matches, which the caller cannot tell apart from a
            // failed generation.
            string result = string.Empty;
            // The wrapper built from the Project report group supplies the Id and SelectedView
            // used to choose a generator. The raw definition itself is not deserialized here.
            CustomReport report = new CustomReport(new ReportManager(ReportManager.Group.Project), customReport);

            int selectedView = report.SelectedView;
            #endregion

            // There is no default case, so a report Id other than 36 or 40 returns the empty
            // string without logging anything.
            switch (report.Id)
            {
                case 36:  // Due Date Report
                    // Only views 1 and 2 are handled. Any other view of this report falls through
                    // and returns the empty string.
                    switch (selectedView)
                    {
                        case 1:
                            // Passes the original object, and the called generator does its own
                            // deserialization and restore. Deserializing here as well would only
                            // be repeated there.
                            result = GenerateDueDateFullDetailReport(customReport);
                            break;
                        case 2:
                            result = GenerateDueDatePartialDetailReport(customReport);
                            break;
                    }
                    break;
                case 40:  // Current Status Report
                    // The current status generator gets the same original object and is expected
                    // to handle deserialization itself, like the due date generators.
                    result = GenerateCurrentStatusReport(customReport);
                    break;
            }

            return result;
        }

        /// <summary>
        /// param CustomReports customReport
        /// </summary>
        private string GenerateDueDatePartialDetailReport(CustomReports customReport)
        {
            #region Variables
            string result = string.Empty;
            CustomReportAutomationSettings automationSettings = customReport.AutomationSettings;
            ReportsCustom reportDetails = customReport.ReportsCustomTable;
            XmlSerializer serializer = new XmlSerializer(typeof(CustomReports));
            StringReader stringReader = new StringReader(customReport.SerializedString);
            // From here on the local refers to the deserialized copy, and the next two lines
            // restore the captured table record and settings onto it.
            customReport = (CustomReports)serializer.Deserialize(stringReader);
            customReport.ReportsCustomTable = reportDetails;
            customReport.AutomationSettings = automationSettings;

            // Eleven project filters are flattened the same way. For example, account manager IDs
            // [4, 8] give "4,8", and an empty selection gives the empty string, which is passed
            // as-is.
            string projectAccountManagerIDString = customReport.ProjAcctMgrIDs.Any() ? string.Join(",", customReport.ProjAcctMgrIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projectBillingManagerIDString = customReport.ProjectBillingMgrIDs.Any() ? string.Join(",", customReport.ProjectBillingMgrIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projectAssignedStaffIDString = customReport.ProjectAssignedStaffIDs.Any() ? string.Join(",", customReport.ProjectAssignedStaffIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projectAssignmentIDString = customReport.ProjectAssignmentIDs.Any() ? string.Join(",", customReport.ProjectAssignmentIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projectCompanyIDString = customReport.ProjectCompanyIDs.Any() ? string.Join(",", customReport.ProjectCompanyIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projectLocationIDString = customReport.ProjectLocationIDs.Any() ? string.Join(",", customReport.ProjectLocationIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projectOfficeIDValuesString = customReport.ProjectOfficeIDValues.Any() ? string.Join(",", customReport.ProjectOfficeIDValues.Select(x => (int)x).ToList()) : string.Empty;
            string projectManagerIDString = customReport.ProjProjectMgrIDs.Any() ? string.Join(",", customReport.ProjProjectMgrIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projectDescIDString = customReport.ProjectDescIDs.Any() ? string.Join(",", customReport.ProjectDescIDs.Select(x => (int)x).ToList()) : string.Empty;
            // Years are joined as numbers just like the ID lists. For example, [2, 3] gives "2,3".
            string projectYearsString = customReport.ProjectYears.Any() ? string.Join(",", customReport.ProjectYears.Select(x => (int)x).ToList()) : string.Empty;
            string projectLeadIDString = customReport.ProjectLeadIDs.Any() ? string.Join(",", customReport.ProjectLeadIDs.Select(x => (int)x).ToList()) : string.Empty;
            // First project office, or 0 when none is selected. It chooses the company name shown
            // on the report.
            int officeID = customReport.ProjectOfficeIDValues.Any() ? customReport.ProjectOfficeIDValues.FirstOrDefault() : 0;
            #endregion

            try
            {
                _logger.Trace("[Report Automation Module] Generating due date partial report.");
                // All arguments are positional, and most neighbouring ones are strings or date
                // values of the same type, so a reordering would still compile but filter on the
                // wrong field. The partial variant passes HideProjectNotes, HideLocation and
                // HidePromised, but not the work-list, budget and paging options the full variant
                // uses.
                ReportDataHolder reportDataHolder = ReportGenerator.LoadDueDatePartialDetail(
                    projectAccountManagerIDString,
                    projectBillingManagerIDString,
                    projectAssignedStaffIDString,
                    projectAssignmentIDString,
                    projectCompanyIDString,
                    projectLocationIDString,
                    projectOfficeIDValuesString,
                    projectManagerIDString,
                    customReport.PromisedBegin,
                    customReport.PromisedEnd,
                    customReport.ReceivedBegin,
                    customReport.ReceivedEnd,
                    projectDescIDString,
                    projectYearsString,
                    projectLeadIDString,
                    customReport.ReportingPeriodPriorDate,
                    customReport.ReportingPeriodForwardDate,
                    customReport.ProjGrpByAcctMgr,
                    customReport.ProjPrimarySortText,
                    customReport.ProjSecondarySortText,
                    customReport.IncludeAccountNumber,
                    customReport.IncludeCheckList,
                    ReportGenerator.GetMyCompanyName(),
                    ReportUtility.REPORT_VERSION_STRING,
                    customReport.ProjectOfficeIDValues.Any() ? customReport.ProjectOfficeIDValues.Count() : 0,
                    ReportGenerator.GetMyCompanyNameByID(officeID),
                    customReport.HideProjectNotes,
                    customReport.HideLocation,
                    customReport.HidePromised,
                    customReport.CustomDescription,
                    customReport.ProjectAccountManagerText,
                    customReport.ProjectCompanyText,
                    customReport.ProjectAssignmentText,
                    customReport.ProjectBillingManagerText,
                    customReport.ProjectAssignedStaffText,
                    customReport.ProjectLocationText,
                    customReport.ProjectManagerText,
                    customReport.ProjectLeadText);

                // The prefix keeps partial and full due date exports apart. Otherwise the naming
                // and export flow matches the other generators.
                result = GetFileName("DueDateReport_Partial");
                ReportGenerator.ExportReport(reportDataHolder, _logger, result);
            }
            catch (Exception ex)
            {
                // Resetting the name means a partial report whose export failed returns empty,
                // exactly like one that failed to load.
                result = string.Empty;
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }

            return result;
        }

        /// <summary>
        /// Builds the full-detail due date report. The preparation is the same as for the partial
        /// variant, namely deserialize, restore the two captured values, then flatten the eleven
        /// project filters. It passes more display flags, covering completed items, work list,
        /// missing info, budget, profit analysis, dollar amounts and per-page splitting. It returns
        /// the exported file name, or the empty string if loading or export throws.
        /// </summary>
        private string GenerateDueDateFullDetailReport(CustomReports customReport)
        {
            #region Variables
            string result = string.Empty;
            CustomReportAutomationSettings automationSettings = customReport.AutomationSettings;
            ReportsCustom reportDetails = customReport.ReportsCustomTable;
            XmlSerializer serializer = new XmlSerializer(typeof(CustomReports));
            StringReader stringReader = new StringReader(customReport.SerializedString);
            // The deserialized copy replaces the local reference. The caller's object, which
            // GenerateProjectReport passed unchanged, is not modified.
            customReport = (CustomReports)serializer.Deserialize(stringReader);
            customReport.ReportsCustomTable = reportDetails;
            customReport.AutomationSettings = automationSettings;

            // Same flattening as the partial report. An empty selection gives the empty string,
            // and otherwise the IDs are joined with commas, so [1] gives "1".
            string projectAccountManagerIDString = customReport.ProjAcctMgrIDs.Any() ? string.Join(",", customReport.ProjAcctMgrIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projectBillingManagerIDString = customReport.ProjectBillingMgrIDs.Any() ? string.Join(",", customReport.ProjectBillingMgrIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projectAssignedStaffIDString = customReport.ProjectAssignedStaffIDs.Any() ? string.Join(",", customReport.ProjectAssignedStaffIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projectAssignmentIDString = customReport.ProjectAssignmentIDs.Any() ? string.Join(",", customReport.ProjectAssignmentIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projectCompanyIDString = customReport.ProjectCompanyIDs.Any() ? string.Join(",", customReport.ProjectCompanyIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projectLocationIDString = customReport.ProjectLocationIDs.Any() ? string.Join(",", customReport.ProjectLocationIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projectOfficeIDValuesString = customReport.ProjectOfficeIDValues.Any() ? string.Join(",", customReport.ProjectOfficeIDValues.Select(x => (int)x).ToList()) : string.Empty;
            string projectManagerIDString = customReport.ProjProjectMgrIDs.Any() ? string.Join(",", customReport.ProjProjectMgrIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projectDescIDString = customReport.ProjectDescIDs.Any() ? string.Join(",", customReport.ProjectDescIDs.Select(x => (int)x).ToList()) : string.Empty;
            string projectYearsString = customReport.ProjectYears.Any() ? string.Join(",", customReport.ProjectYears.Select(x => (int)x).ToList()) : string.Empty;
            string projectLeadIDString = customReport.ProjectLeadIDs.Any() ? string.Join(",", customReport.ProjectLeadIDs.Select(x => (int)x).ToList()) : string.Empty;
            // Same office rule: the first selected project office, or 0 when the list is empty.
            int officeID = customReport.ProjectOfficeIDValues.Any() ? customReport.ProjectOfficeIDValues.FirstOrDefault() : 0;
            #endregion

            try
            {
                _logger.Trace("[Report Automation Module] Generating due date full report.");
                // Parameter order differs from LoadDueDatePartialDetail after the sort and
                // account-number arguments. The full loader takes the completed-item and hide
                // flags before IncludeCheckList, so arguments cannot be copied between the two
                // calls without checking each position.
                ReportDataHolder reportDataHolder = ReportGenerator.LoadDueDateFullDetail(
                    projectAccountManagerIDString,
                    projectBillingManagerIDString,
                    projectAssignedStaffIDString,
                    projectAssignmentIDString,
                    projectCompanyIDString,
                    projectLocationIDString,
                    projectOfficeIDValuesString,
                    projectManagerIDString,
                    customReport.PromisedBegin,
                    customReport.PromisedEnd,
                    customReport.ReceivedBegin,
                    customReport.ReceivedEnd,
                    projectDescIDString,
                    projectYearsString,
                    projectLeadIDString,
                    customReport.ReportingPeriodPriorDate,
                    customReport.ReportingPeriodForwardDate,
                    customReport.ProjGrpByAcctMgr,
                    customReport.ProjPrimarySortText,
                    customReport.ProjSecondarySortText,
                    customReport.IncludeAccountNumber,
                    customReport.ShowCompletedItems,
                    customReport.HideWorkList,
                    customReport.HideMissingInfo,
                    customReport.HideBudgetInfo,
                    customReport.HideProjectNotes,
                    customReport.IncludeCheckList,
                    ReportGenerator.GetMyCompanyName(),
                    ReportUtility.REPORT_VERSION_STRING,
                    customReport.ProjectOfficeIDValues.Any() ? customReport.ProjectOfficeIDValues.Count() : 0,
                    ReportGenerator.GetMyCompanyNameByID(officeID),
                    customReport.OneAcctMgrPerPageProj,
                    customReport.OneProjectPerPage,
                    customReport.BillingInvoicingRight,
                    customReport.HideProfitAnalysis,
                    customReport.ShowProjectCostRight,
                    customReport.HideDollarAmounts,
                    customReport.CustomDescription,
                    customReport.ProjectAccountManagerText,
                    customReport.ProjectCompanyText,
                    customReport.ProjectAssignmentText,
                    customReport.ProjectBillingManagerText,
                    customReport.ProjectAssignedStaffText,
                    customReport.ProjectLocationText,
                    customReport.ProjectManagerText,
                    customReport.ProjectLeadText);

                // This prefix separates full-detail files from the partial variant's
                // "DueDateReport_Partial" files.
                result = GetFileName("DueDateReport_Full");
                ReportGenerator.ExportReport(reportDataHolder, _logger, result);
            }
            catch (Exception ex)
            {
                // Clears the name assigned just before export so that a failed export or load
                // leaves the empty-string result.
                result = string.Empty;
                // Only Debug-level logging records the failure, so it is invisible when that level
                // is disabled.
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }

            return result;
        }
    }
}
