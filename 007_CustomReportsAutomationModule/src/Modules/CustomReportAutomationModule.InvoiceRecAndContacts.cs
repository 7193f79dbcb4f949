/*
 * Builds invoice reconciliation and contact reports for the automation module and returns the name
 * of each exported file. Each generator first rebuilds the report settings by deserializing the
 * CustomReports XML held in SerializedString. It then copies AutomationSettings and
 * ReportsCustomTable from the incoming object onto the rebuilt copy. Next it turns the selected ID
 * lists into comma-separated strings or, through ReportGenerator.ToSQL, SQL filter fragments, and
 * calls a ReportGenerator loader. Finally it exports the result under a name from GetFileName.
 * GenerateContactReport chooses among the contact generators by report Id, and an exception from
 * loading or exporting yields an empty file name instead of propagating.
 */
using Common.Logging;
using CustomReportsAutomation.Module.Helpers;
using LinqLayer;
using Ninject;
using AlneBex.Client;
using ReportsGenerator;
using System;
using System.IO;
using System.Linq;
using System.Xml.Serialization;
using AlneBex.DAL;

namespace CustomReportsAutomation.Module.Modules
{
    public partial class CustomReportAutomationModule : ICustomReportAutomationModule
    {
        #region Group 0 Reports

        /// <summary>
        /// generate invoice reconciliation - full detail report
        /// </summary>
        private string GenerateInvoiceRecFull(CustomReports customReport)
        {
            // fileName stays empty unless both GetFileName and ExportReport complete inside the
            // try block, so an empty return is how callers detect a failed report.
            var fileName = string.Empty;

            // These two values are captured before the parameter is replaced, because the copy
            // rebuilt from SerializedString receives them only by the reassignment after
            // deserialization.
            var automationSettings = customReport.AutomationSettings;
            var reportsCustom = customReport.ReportsCustomTable;

            // Deserialization runs outside the try block, so a null or malformed SerializedString
            // throws to the caller instead of producing an empty file name.
            var s = new XmlSerializer(typeof(CustomReports));
            var r = new StringReader(customReport.SerializedString);

            // Reassigning the parameter makes every later read use the deserialized settings; the
            // caller's own object reference is not changed by this assignment.
            customReport = (CustomReports)s.Deserialize(r);
            customReport.ReportsCustomTable = reportsCustom;
            customReport.AutomationSettings = automationSettings;

            // Each ID list is cast to int and joined with commas, so IDs 3 and 7 give "3,7"; an
            // empty list skips the join and passes an empty string to the loader.
            var amIDs = customReport.AccountManagerIDs.Any() ? string.Join(",", customReport.AccountManagerIDs.Select(x => (int)x).ToList()) : string.Empty;
            var bmIDs = customReport.BillingManagerIDs.Any() ? string.Join(",", customReport.BillingManagerIDs.Select(x => (int)x).ToList()) : string.Empty;
            var conIDs = customReport.ContactIDs.Any() ? string.Join(",", customReport.ContactIDs.Select(x => (int)x).ToList()) : string.Empty;
            var offIDs = customReport.OfficeCompanyIDs.Any() ? string.Join(",", customReport.OfficeCompanyIDs.Select(x => (int)x).ToList()) : string.Empty;
            var stsIDs = customReport.InvoiceStatusIDs.Any() ? string.Join(",", customReport.InvoiceStatusIDs.Select(x => (int)x).ToList()) : string.Empty;
            var offGIDs = customReport.OfficeGroupIDs.Any() ? string.Join(",", customReport.OfficeGroupIDs.Select(x => (int)x).ToList()) : string.Empty;
            // companyID is the first selected office company, or 0 when none is selected. It only
            // feeds GetMyCompanyNameByID, so selecting offices 5 and 9 uses the name for company
            // 5.
            var companyID = customReport.OfficeCompanyIDs.Any() ? (int)customReport.OfficeCompanyIDs.FirstOrDefault() : 0;

            try
            {
                _logger.Trace("[Report Automation Module] Generating invoice reconciliation full detail report.");

                // The office argument is a count, 0 when OfficeCompanyIDs is empty, and it is passed
                // together with the office company ID string offIDs.
                var reportDataHolder = ReportsGenerator.ReportGenerator.LoadInvoiceRecFull(customReport.ReportingPeriodPriorDate,
                        customReport.ReportingPeriodForwardDate, customReport.SortPrimaryText, amIDs, bmIDs, conIDs,
                        customReport.OfficeCompanyIDs.Any() ? customReport.OfficeCompanyIDs.Count() : 0, offIDs, stsIDs, offGIDs,
                        customReport.GroupByAccountManager, customReport.InvoiceReconShowNotes,
                        ReportsGenerator.ReportGenerator.GetMyCompanyName(), ReportUtility.REPORT_VERSION_STRING,
                        ReportsGenerator.ReportGenerator.GetMyCompanyNameByID(companyID), customReport.TitlePerPage,
                        customReport.OneAcctMgrPerPage, customReport.CustomDescription, customReport.BillMgrText,
                        customReport.AcctMgrText);

                // The file name is requested only after the loader returns, so a load failure
                // never reaches GetFileName.
                fileName = GetFileName("InvoiceReconciliation_Full");

                // If ExportReport throws, fileName has already been set, and the catch block below
                // clears it.
                ReportsGenerator.ReportGenerator.ExportReport(reportDataHolder, _logger, fileName);
            }
            catch (Exception ex)
            {
                // Clearing is required here because fileName may already hold the name from
                // GetFileName when the export throws, and the caller must get an empty string for
                // any failure.
                fileName = string.Empty;
                // The exception is logged at Debug level and not rethrown, so the empty return
                // value is the caller's only signal of failure.
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }

            return fileName;
        }
        #endregion Group 0 Reports

        #region Group 1 Reports
        /// <summary>
        /// Chooses the contact report variant from the Id of a CustomReport built against the
        /// contact reports group and returns whatever that generator returns. An Id matching none
        /// of the twelve cases leaves the result as an empty string.
        /// </summary>
        private string GenerateContactReport(CustomReports customReport)
        {
            var fileName = string.Empty;

            // The ReportManager is created for Group.ContactReports, and the CustomReport built
            // from it and the incoming settings supplies the Id that selects the branch.
            var reportManager = new LinqLayer.ReportManager(LinqLayer.ReportManager.Group.ContactReports);
            var report = new CustomReport(reportManager, customReport);

            // The Id is cast to ReportEntry, and each branch passes the caller's customReport
            // unchanged; the chosen generator does its own deserialization from SerializedString.
            switch ((ReportEntry)report.Id)
            {
                case ReportEntry.ContactFullReport:
                    fileName = GenerateFullContactReport(customReport);
                    break;
                case ReportEntry.ContactAddressBookReport:
                    fileName = GenerateAddressBookReport(customReport);
                    break;
                case ReportEntry.ContactBillToContactsReport:
                    fileName = GenerateBillToContactsReport(customReport);
                    break;
                case ReportEntry.ContactBirthdayListReport:
                    fileName = GenerateBirthdayListReport(customReport);
                    break;
                case ReportEntry.ContactHiddenContactReport:
                    fileName = GenerateHiddenContactReport(customReport);
                    break;
                case ReportEntry.ContactProfessionReport:
                    fileName = GenerateProfessionReport(customReport);
                    break;
                case ReportEntry.ContactPhoneListingReport:
                    fileName = GeneratePhoneListingReport(customReport);
                    break;
                case ReportEntry.ContactListingReport:
                    fileName = GenerateContactListReport(customReport);
                    break;
                case ReportEntry.ContactActivityReport:
                    fileName = GenerateContactActivityReport(customReport);
                    break;
                case ReportEntry.ContactRolodexReport:
                    fileName = GenerateRolodexReport(customReport);
                    break;
                case ReportEntry.ContactCustomFieldReport:
                    fileName = GenerateCustomFieldReport(customReport);
                    break;
                case ReportEntry.ContactPortalContactsReport:
                    fileName = GeneratePortalContactsReport(customReport);
                    break;
            }

            return fileName;
        }

        /// <summary>
        /// Builds the full contact report. The contact type, entity type, contact and profession
        /// filters are rendered by ToSQL against "C."-prefixed columns and joined with " and ".
        /// Offices are passed as a comma list together with their count.
        /// </summary>
        private string GenerateFullContactReport(CustomReports customReport)
        {
            var fileName = string.Empty;

            var automationSettings = customReport.AutomationSettings;
            var reportsCustom = customReport.ReportsCustomTable;

            var s = new XmlSerializer(typeof(CustomReports));
            var r = new StringReader(customReport.SerializedString);

            customReport = (CustomReports)s.Deserialize(r);
            customReport.ReportsCustomTable = reportsCustom;
            customReport.AutomationSettings = automationSettings;

            // ToSQL receives the column name, the IDs as ints and " and " as the separator; an
            // empty list skips the call and sends an empty string.
            var conTypeIDs = customReport.ContactFilterContactTypeIDs.Any() ? ReportsGenerator.ReportGenerator.ToSQL("C.fldContactTypeID", customReport.ContactFilterContactTypeIDs.Select(x => (int)x).ToList(), " and ") : string.Empty;
            var entityTypeIDs = customReport.ContactFilterEntityTypeIDs.Any() ? ReportsGenerator.ReportGenerator.ToSQL("C.fldEntityTypeID", customReport.ContactFilterEntityTypeIDs.Select(x => (int)x).ToList(), " and ") : string.Empty;
            var contactIDs = customReport.ContactFilterContactIDs.Any() ? ReportsGenerator.ReportGenerator.ToSQL("C.fldContactID", customReport.ContactFilterContactIDs.Select(x => (int)x).ToList(), " and ") : string.Empty;
            var profIDs = customReport.ContactProfessionIDs.Any() ? ReportsGenerator.ReportGenerator.ToSQL("C.fldProfessionID", customReport.ContactProfessionIDs.Select(x => (int)x).ToList(), " and ") : string.Empty;
            // Offices are the one filter here joined with plain commas, because the loader takes
            // them as a count plus an ID list rather than a SQL fragment.
            var officeIDs = customReport.ContactOfficeIDsValue.Any() ? string.Join(",", customReport.ContactOfficeIDsValue.Select(x => (int)x).ToList()) : string.Empty;

            try
            {
                _logger.Trace("[Report Automation Module] Generating full contact report.");

                // The group filter comes from GetContactGroupsWhere applied to ContactGroupIDs.
                // The office count is 0 for no offices, and two offices give a count of 2 with
                // officeIDs like "4,6".
                var reportDataHolder = ReportsGenerator.ReportGenerator.LoadFullContactReport(ReportsGenerator.ReportGenerator.GetContactGroupsWhere(customReport.ContactGroupIDs),
                    conTypeIDs,
                    entityTypeIDs,
                    contactIDs,
                    profIDs,
                    customReport.ContactOfficeIDsValue.Any() ? customReport.ContactOfficeIDsValue.Count() : 0,
                    officeIDs,
                    customReport.ContactMonth,
                    customReport.ContactSortByText,
                    customReport.FiltersNote,
                    customReport.CustomDescription,
                    ReportUtility.REPORT_VERSION_STRING);

                // The base name passed to GetFileName fixes how this report's output file is
                // named.
                fileName = GetFileName("FullContactReport");

                ReportsGenerator.ReportGenerator.ExportReport(reportDataHolder, _logger, fileName);
            }
            catch (Exception ex)
            {
                fileName = string.Empty;
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }

            return fileName;
        }

        /// <summary>
        /// Builds the address book report. Contact types, entity types, account managers and
        /// offices are comma lists, each sent with its count, and only the profession filter is a
        /// ToSQL fragment. The first selected office also names the company shown in the report.
        /// </summary>
        private string GenerateAddressBookReport(CustomReports customReport)
        {
            var fileName = string.Empty;

            var automationSettings = customReport.AutomationSettings;
            var reportsCustom = customReport.ReportsCustomTable;

            var s = new XmlSerializer(typeof(CustomReports));
            var r = new StringReader(customReport.SerializedString);

            customReport = (CustomReports)s.Deserialize(r);
            customReport.ReportsCustomTable = reportsCustom;
            customReport.AutomationSettings = automationSettings;

            var conTypeIDs = customReport.ContactFilterContactTypeIDs.Any() ? string.Join(",", customReport.ContactFilterContactTypeIDs.Select(x => (int)x).ToList()) : string.Empty;
            var entityTypeIDs = customReport.ContactFilterEntityTypeIDs.Any() ? string.Join(",", customReport.ContactFilterEntityTypeIDs.Select(x => (int)x).ToList()) : string.Empty;
            var amIDs = customReport.ContactFilterAccountManager.Any() ? string.Join(",", customReport.ContactFilterAccountManager.Select(x => (int)x).ToList()) : string.Empty;
            var officeIDs = customReport.ContactOfficeIDsValue.Any() ? string.Join(",", customReport.ContactOfficeIDsValue.Select(x => (int)x).ToList()) : string.Empty;
            // Profession IDs use ToSQL with the "C."-prefixed column, unlike the other filters in
            // this method.
            var profIDs = customReport.ContactProfessionIDs.Any() ? ReportsGenerator.ReportGenerator.ToSQL("C.fldProfessionID", customReport.ContactProfessionIDs.Select(x => (int)x).ToList(), " and ") : string.Empty;
            // As in the invoice report, only the first office ID is used for the company name
            // lookup, and it falls back to 0 when no office is selected.
            var companyID = customReport.ContactOfficeIDsValue.Any() ? (int)customReport.ContactOfficeIDsValue.FirstOrDefault() : 0;

            try
            {
                _logger.Trace("[Report Automation Module] Generating address book report.");

                // Each count argument comes directly before its ID string, in the order contact
                // types, entity types, account managers, month, then offices. ContactSortBy is
                // passed here, where the full contact report passes ContactSortByText.
                var reportDataHolder = ReportsGenerator.ReportGenerator.LoadAddressBookReport(ReportsGenerator.ReportGenerator.GetContactGroupsWhere(customReport.ContactGroupIDs),
                    customReport.ContactFilterContactTypeIDs.Any() ? customReport.ContactFilterContactTypeIDs.Count() : 0,
                    conTypeIDs,
                    customReport.ContactFilterEntityTypeIDs.Any() ? customReport.ContactFilterEntityTypeIDs.Count() : 0,
                    entityTypeIDs,
                    customReport.ContactFilterAccountManager.Any() ? customReport.ContactFilterAccountManager.Count() : 0,
                    amIDs,
                    customReport.ContactMonth,
                    customReport.ContactOfficeIDsValue.Any() ? customReport.ContactOfficeIDsValue.Count() : 0,
                    officeIDs, profIDs,
                    customReport.ContactSortBy,
                    customReport.CustomDescription,
                    ReportsGenerator.ReportGenerator.GetMyCompanyName(),
                    ReportUtility.REPORT_VERSION_STRING,
                    ReportsGenerator.ReportGenerator.GetMyCompanyNameByID(companyID)
                    , customReport.ContactTypeText);

                // fileName is assigned only after LoadAddressBookReport succeeds; the catch below
                // clears it again if the export fails.
                fileName = GetFileName("AddressBookReport");

                ReportsGenerator.ReportGenerator.ExportReport(reportDataHolder, _logger, fileName);
            }
            catch (Exception ex)
            {
                fileName = string.Empty;
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }

            return fileName;
        }

        /// <summary>
        /// Builds the bill-to contacts report, filtered only by selected contacts and offices. Both
        /// are comma lists sent with their counts, and this method makes no company name lookups.
        /// </summary>
        private string GenerateBillToContactsReport(CustomReports customReport)
        {
            var fileName = string.Empty;

            var automationSettings = customReport.AutomationSettings;
            var reportsCustom = customReport.ReportsCustomTable;

            var s = new XmlSerializer(typeof(CustomReports));
            var r = new StringReader(customReport.SerializedString);

            customReport = (CustomReports)s.Deserialize(r);
            customReport.ReportsCustomTable = reportsCustom;
            customReport.AutomationSettings = automationSettings;

            // Contact IDs are joined with commas here, where the full contact report turns the
            // same list into a ToSQL fragment.
            var contactIDs = customReport.ContactFilterContactIDs.Any() ? string.Join(",", customReport.ContactFilterContactIDs.Select(x => (int)x).ToList()) : string.Empty;
            var officeIDs = customReport.ContactOfficeIDsValue.Any() ? string.Join(",", customReport.ContactOfficeIDsValue.Select(x => (int)x).ToList()) : string.Empty;

            try
            {
                _logger.Trace("[Report Automation Module] Generating bill to contacts report.");

                // IncludeAccountNumber, ContactSortBy and IncludeContactsWithNoBillingMembers pass
                // straight from the deserialized settings. An empty contact or office selection
                // sends a count of 0 with an empty string.
                var reportDataHolder = ReportsGenerator.ReportGenerator.LoadBillToContactsReport(customReport.IncludeAccountNumber,
                    customReport.ContactSortBy,
                    customReport.IncludeContactsWithNoBillingMembers,
                    customReport.ContactFilterContactIDs.Any() ? customReport.ContactFilterContactIDs.Count() : 0,
                    contactIDs,
                    customReport.ContactOfficeIDsValue.Any() ? customReport.ContactOfficeIDsValue.Count() : 0,
                    officeIDs,
                    ReportUtility.REPORT_VERSION_STRING,
                    customReport.CustomDescription);

                // The name is produced only once the loader has returned a data holder.
                fileName = GetFileName("BillToContactsReport");

                ReportsGenerator.ReportGenerator.ExportReport(reportDataHolder, _logger, fileName);
            }
            catch (Exception ex)
            {
                fileName = string.Empty;
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }

            return fileName;
        }

        /// <summary>
        /// Builds the birthday list report, filtered by a year condition, a month and offices. The
        /// first selected office names the company in the report, as in the address book report.
        /// </summary>
        private string GenerateBirthdayListReport(CustomReports customReport)
        {
            var fileName = string.Empty;

            var automationSettings = customReport.AutomationSettings;
            var reportsCustom = customReport.ReportsCustomTable;

            var s = new XmlSerializer(typeof(CustomReports));
            var r = new StringReader(customReport.SerializedString);

            customReport = (CustomReports)s.Deserialize(r);
            customReport.ReportsCustomTable = reportsCustom;
            customReport.AutomationSettings = automationSettings;

            var officeIDs = customReport.ContactOfficeIDsValue.Any() ? string.Join(",", customReport.ContactOfficeIDsValue.Select(x => (int)x).ToList()) : string.Empty;
            // companyID falls back to 0 when no office is selected, and that 0 is still passed to
            // GetMyCompanyNameByID.
            var companyID = customReport.ContactOfficeIDsValue.Any() ? (int)customReport.ContactOfficeIDsValue.FirstOrDefault() : 0;

            try
            {
                _logger.Trace("[Report Automation Module] Generating birthday list report.");

                // The year filter is passed as the selected operator index plus its filter text,
                // and the month as both the ContactMonth value and its display text
                // ContactMonthText.
                var reportDataHolder = ReportsGenerator.ReportGenerator.LoadBirthdayListReport(customReport.ContactYearOperatorSelectedIndex,
                    customReport.ContactYearFilterText,
                    customReport.ContactMonth,
                    customReport.ContactOfficeIDsValue.Any() ? customReport.ContactOfficeIDsValue.Count() : 0,
                    officeIDs,
                    ReportsGenerator.ReportGenerator.GetMyCompanyName(),
                    ReportUtility.REPORT_VERSION_STRING,
                    ReportsGenerator.ReportGenerator.GetMyCompanyNameByID(companyID),
                    customReport.ContactMonthText,
                    customReport.CustomDescription);

                // A failure in LoadBirthdayListReport skips this assignment, so the method returns
                // an empty string.
                fileName = GetFileName("BirthdayListReport");

                ReportsGenerator.ReportGenerator.ExportReport(reportDataHolder, _logger, fileName);
            }
            catch (Exception ex)
            {
                fileName = string.Empty;
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }

            return fileName;
        }

        /// <summary>
        /// Builds the hidden contact report, using the same comma-list and count filters as the
        /// address book report plus IncludeAccountNumber. The profession fragment is built against
        /// the unprefixed fldProfessionID column.
        /// </summary>
        private string GenerateHiddenContactReport(CustomReports customReport)
        {
            var fileName = string.Empty;

            var automationSettings = customReport.AutomationSettings;
            var reportsCustom = customReport.ReportsCustomTable;

            var s = new XmlSerializer(typeof(CustomReports));
            var r = new StringReader(customReport.SerializedString);

            customReport = (CustomReports)s.Deserialize(r);
            customReport.ReportsCustomTable = reportsCustom;
            customReport.AutomationSettings = automationSettings;

            var conTypeIDs = customReport.ContactFilterContactTypeIDs.Any() ? string.Join(",", customReport.ContactFilterContactTypeIDs.Select(x => (int)x).ToList()) : string.Empty;
            var entityTypeIDs = customReport.ContactFilterEntityTypeIDs.Any() ? string.Join(",", customReport.ContactFilterEntityTypeIDs.Select(x => (int)x).ToList()) : string.Empty;
            var amIDs = customReport.ContactFilterAccountManager.Any() ? string.Join(",", customReport.ContactFilterAccountManager.Select(x => (int)x).ToList()) : string.Empty;
            var officeIDs = customReport.ContactOfficeIDsValue.Any() ? string.Join(",", customReport.ContactOfficeIDsValue.Select(x => (int)x).ToList()) : string.Empty;
            // ToSQL is given "fldProfessionID" without the "C." prefix used in the full contact
            // and address book reports, so the generated fragment names the bare column.
            var profIDs = customReport.ContactProfessionIDs.Any() ? ReportsGenerator.ReportGenerator.ToSQL("fldProfessionID", customReport.ContactProfessionIDs.Select(x => (int)x).ToList(), " and ") : string.Empty;
            var companyID = customReport.ContactOfficeIDsValue.Any() ? (int)customReport.ContactOfficeIDsValue.FirstOrDefault() : 0;

            try
            {
                _logger.Trace("[Report Automation Module] Generating hidden contact report.");

                // Arguments pair each count directly before its list: contact types, entity types,
                // account managers, then offices, followed by the profession fragment.
                // CustomDescription precedes the office company name here, unlike in the address
                // book call.
                var reportDataHolder = ReportsGenerator.ReportGenerator.LoadHiddenContactReport(customReport.IncludeAccountNumber, customReport.ContactSortBy,
                    customReport.ContactFilterContactTypeIDs.Any() ? customReport.ContactFilterContactTypeIDs.Count() : 0,
                    conTypeIDs,
                    customReport.ContactFilterEntityTypeIDs.Any() ? customReport.ContactFilterEntityTypeIDs.Count() : 0,
                    entityTypeIDs,
                    customReport.ContactFilterAccountManager.Any() ? customReport.ContactFilterAccountManager.Count() : 0,
                    amIDs,
                    customReport.ContactOfficeIDsValue.Any() ? customReport.ContactOfficeIDsValue.Count() : 0,
                    officeIDs,
                    profIDs,
                    ReportsGenerator.ReportGenerator.GetMyCompanyName(),
                    ReportUtility.REPORT_VERSION_STRING,
                    customReport.CustomDescription,
                    ReportsGenerator.ReportGenerator.GetMyCompanyNameByID(companyID));

                // As with the other generators, the name is requested only after loading succeeds.
                fileName = GetFileName("HiddenContactReport");

                ReportsGenerator.ReportGenerator.ExportReport(reportDataHolder, _logger, fileName);
            }
            catch (Exception ex)
            {
                fileName = string.Empty;
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }

            // The return is the exported file name, or an empty string when loading or exporting
            // threw and the catch block cleared it.
            return fileName;
        }
        #endregion Group 1 Reports
    }
}
