/*
 * Six private methods of the module each build one WIP or invoice reconciliation report, export
 * it, and return the exported file name, or an empty string if generation or export throws. Each
 * method follows the same path. It restores the full report definition from the XML in
 * SerializedString and puts back the ReportsCustomTable and AutomationSettings taken from the
 * object passed in. It turns the selected ID collections into comma-separated strings and calls
 * the matching ReportGenerator Load method with positional arguments. It then hands the result to
 * ExportReport under a name built by GetFileName. The methods share only _logger and GetFileName
 * with the rest of the class and keep no state of their own.
 */
using LinqLayer;
using ReportsGenerator;
using System;
using System.IO;
using System.Linq;
using System.Xml.Serialization;

namespace CustomReportsAutomation.Module.Modules
{
	public partial class CustomReportAutomationModule : ICustomReportAutomationModule
	{
		/// <summary>
		/// Builds the WIP aged summary detail report and returns the name it was exported under, or
		/// an empty string when loading or exporting throws.
		/// </summary>
		private string GenerateWIPAgedSummaryDetailReport(CustomReports customReport)
		{
			// Stays empty unless the export step returns normally, so an empty result is the
			// caller's only failure signal.
			string fullReportPath = string.Empty;

			// These two values are read before deserializing because the next steps replace
			// customReport with a new object built from XML; they are reattached afterward so the
			// values on the passed object, not whatever the XML holds for them, are what the rest
			// of the method sees.
			var automationSettings = customReport.AutomationSettings;
			var savedCustomReport = customReport.ReportsCustomTable;

			// Deserialization runs outside the try block, so a null or malformed SerializedString
			// throws out of this method instead of producing the empty-string result.
			XmlSerializer serializer = new XmlSerializer(typeof(CustomReports));
			StringReader reader = new StringReader(customReport.SerializedString);
			customReport = (CustomReports)serializer.Deserialize(reader);

			// Reattaching here is what keeps the caller's table row and automation settings on the
			// freshly deserialized definition.
			customReport.ReportsCustomTable = savedCustomReport;
			customReport.AutomationSettings = automationSettings;

			// Each selected ID is cast to int and joined with commas, so IDs 3, 7 and 12 become
			// "3,7,12", and an empty selection becomes an empty string rather than a bare
			// separator.
			string strAcctMgrIDs = customReport.AccountManagerIDs.Any() ? string.Join(",", (customReport.AccountManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strBillMgrIDs = customReport.BillingManagerIDs.Any() ? string.Join(",", (customReport.BillingManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strCmpnyIDs = customReport.OfficeCompanyIDs.Any() ? string.Join(",", (customReport.OfficeCompanyIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strContactIDs = customReport.ContactIDs.Any() ? string.Join(",", (customReport.ContactIDs).Select(x => (int)x).ToList()) : string.Empty;
			// Only the first selected office company is used, and only to look up the company name
			// passed to the report; with no office companies the lookup receives 0.
			int companyID = customReport.OfficeCompanyIDs.Any() ? (int)customReport.OfficeCompanyIDs.FirstOrDefault() : 0;

			try
			{
				_logger.Trace("[Report Automation Module] Generating WIP aged summary detail report.");
				// Arguments are positional, so their order must match the
				// LoadWIPAgedSummaryDetailReport signature exactly; the office count is the number
				// of selected companies, for example 3 for "3,7,12", and 0 when none are selected.
				ReportDataHolder GeneratedReport = ReportGenerator.LoadWIPAgedSummaryDetailReport(customReport.ReportingPeriodPriorDate,
																 customReport.ReportingPeriodForwardDate,
																 customReport.IncludeExpenses,
																 customReport.SortPrimaryText,
																 strAcctMgrIDs,
																 strBillMgrIDs,
																 customReport.OfficeCompanyIDs.Any() ? customReport.OfficeCompanyIDs.Count() : 0,
																 strCmpnyIDs,
																 strContactIDs,
																 customReport.GroupByAccountManager,
																 customReport.BillingGrpBillingMgr,
																 customReport.TitlePerPage,
																 ReportGenerator.GetMyCompanyName(),
																 ReportUtility.REPORT_VERSION_STRING,
																 ReportGenerator.GetMyCompanyNameByID(companyID),
																 customReport.AcctMgrText,
																 customReport.CustomDescription);

				// The same name is used for the export and returned to the caller, so the returned
				// value points at the file ExportReport was given.
				string fileName = GetFileName("WIPAgedReport_SummaryDetail");
				ReportGenerator.ExportReport(GeneratedReport, _logger, fileName);
				// Assigned only after ExportReport returns, so an exception during export leaves
				// the result empty.
				fullReportPath = fileName;
			}
			catch (Exception ex)
			{
				// Resetting here makes the empty result explicit even if a later change assigns
				// the path earlier in the try block.
				fullReportPath = string.Empty;
				// The failure is logged at Debug level with the exception and is not rethrown; the
				// caller learns of it only through the empty return value.
				_logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
			}

			return fullReportPath;
		}

		/// <summary>
		/// Builds the WIP reconciliation summary detail report in the same way as the aged report,
		/// returning the exported name or an empty string on a caught failure.
		/// </summary>
		private string GenerateWIPReconciliationSummaryDetail(CustomReports customReport)
		{
			string fullReportPath = string.Empty;

			// Saved before the parameter is overwritten by the deserialized copy, then reattached
			// below.
			var automationSettings = customReport.AutomationSettings;
			var savedCustomReport = customReport.ReportsCustomTable;

			// As in the other methods, a failure here is outside the try block and propagates to
			// the caller.
			XmlSerializer serializer = new XmlSerializer(typeof(CustomReports));
			StringReader reader = new StringReader(customReport.SerializedString);
			customReport = (CustomReports)serializer.Deserialize(reader);

			customReport.ReportsCustomTable = savedCustomReport;
			customReport.AutomationSettings = automationSettings;

			// Same comma-joining rule as the other methods; empty selections yield empty strings.
			string strAcctMgrIDs = customReport.AccountManagerIDs.Any() ? string.Join(",", (customReport.AccountManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strBillMgrIDs = customReport.BillingManagerIDs.Any() ? string.Join(",", (customReport.BillingManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strContactIDs = customReport.ContactIDs.Any() ? string.Join(",", (customReport.ContactIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strCmpnyIDs = customReport.OfficeCompanyIDs.Any() ? string.Join(",", (customReport.OfficeCompanyIDs).Select(x => (int)x).ToList()) : string.Empty;
			// The first selected office company drives the company-name lookup; 0 is used when
			// none is selected.
			int companyID = customReport.OfficeCompanyIDs.Any() ? (int)customReport.OfficeCompanyIDs.FirstOrDefault() : 0;

			try
			{
				_logger.Trace("[Report Automation Module] Generating WIP reconciliation summary detail report.");
				// This overload takes the ID strings first and the reporting dates after the
				// office count, unlike the aged report, and it passes TrackAdjustmentsSeparately
				// and BillMgrText, which the aged report does not.
				ReportDataHolder GeneratedReport = ReportGenerator.LoadWIPReconciliationSummaryDetail(strAcctMgrIDs,
																								 strBillMgrIDs,
																								 strContactIDs,
																								 customReport.OfficeCompanyIDs.Any() ? customReport.OfficeCompanyIDs.Count() : 0,
																								 strCmpnyIDs,
																								 customReport.ReportingPeriodPriorDate,
																								 customReport.ReportingPeriodForwardDate,
																								 customReport.TrackAdjustmentsSeparately,
																								 customReport.IncludeExpenses,
																								 ReportGenerator.GetMyCompanyName(),
																								 ReportUtility.REPORT_VERSION_STRING,
																								 ReportGenerator.GetMyCompanyNameByID(companyID),
																								 customReport.CustomDescription,
																								 customReport.BillMgrText,
																								 customReport.AcctMgrText);

				// The name prefix distinguishes this export from the partial and full
				// reconciliation files.
				string fileName = GetFileName("WIPReconciliationReport_SummaryDetail");
				ReportGenerator.ExportReport(GeneratedReport, _logger, fileName);
				fullReportPath = fileName;
			}
			catch (Exception ex)
			{
				fullReportPath = string.Empty;
				_logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
			}

			return fullReportPath;
		}

		/// <summary>
		/// Builds the partial WIP reconciliation report; the result follows the same rule of
		/// exported name on success and empty string after a caught exception.
		/// </summary>
		private string GenerateWIPReconciliationPartial(CustomReports customReport)
		{
			string fullReportPath = string.Empty;

			// Captured before deserialization so they survive the replacement of customReport.
			var automationSettings = customReport.AutomationSettings;
			var savedCustomReport = customReport.ReportsCustomTable;

			XmlSerializer serializer = new XmlSerializer(typeof(CustomReports));
			StringReader reader = new StringReader(customReport.SerializedString);
			customReport = (CustomReports)serializer.Deserialize(reader);

			customReport.ReportsCustomTable = savedCustomReport;
			customReport.AutomationSettings = automationSettings;

			// Selected IDs become comma-separated integer lists, or empty strings when nothing is
			// selected.
			string strAcctMgrIDs = customReport.AccountManagerIDs.Any() ? string.Join(",", (customReport.AccountManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strBillMgrIDs = customReport.BillingManagerIDs.Any() ? string.Join(",", (customReport.BillingManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strContactIDs = customReport.ContactIDs.Any() ? string.Join(",", (customReport.ContactIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strCmpnyIDs = customReport.OfficeCompanyIDs.Any() ? string.Join(",", (customReport.OfficeCompanyIDs).Select(x => (int)x).ToList()) : string.Empty;
			// Company ID for the name lookup, taken from the first office company or 0.
			int companyID = customReport.OfficeCompanyIDs.Any() ? (int)customReport.OfficeCompanyIDs.FirstOrDefault() : 0;

			try
			{
				_logger.Trace("[Report Automation Module] Generating WIP reconciliation partial detail report.");
				// Compared with the summary detail call, this adds the sort text, grouping by
				// account manager, one account manager per page and a title per page, all in a
				// fixed positional order.
				ReportDataHolder GeneratedReport = ReportGenerator.LoadWIPReconciliationPartial(customReport.SortPrimaryText,
																								strAcctMgrIDs,
																								strBillMgrIDs,
																								strContactIDs,
																								customReport.OfficeCompanyIDs.Any() ? customReport.OfficeCompanyIDs.Count() : 0,
																								strCmpnyIDs,
																								customReport.ReportingPeriodPriorDate,
																								customReport.ReportingPeriodForwardDate,
																								customReport.TrackAdjustmentsSeparately,
																								customReport.GroupByAccountManager,
																								customReport.IncludeExpenses,
																								ReportGenerator.GetMyCompanyName(),
																								ReportUtility.REPORT_VERSION_STRING,
																								ReportGenerator.GetMyCompanyNameByID(companyID),
																								customReport.OneAcctMgrPerPage,
																								customReport.CustomDescription,
																								customReport.BillMgrText,
																								customReport.AcctMgrText,
																								customReport.TitlePerPage);

				// The partial prefix keeps this export's name apart from the full reconciliation
				// export built below.
				string fileName = GetFileName("WIPReconciliationReport_Partial");
				ReportGenerator.ExportReport(GeneratedReport, _logger, fileName);
				fullReportPath = fileName;
			}
			catch (Exception ex)
			{
				fullReportPath = string.Empty;
				_logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
			}

			return fullReportPath;
		}

		/// <summary>
		/// Builds the full WIP reconciliation report; its inputs match the partial report exactly,
		/// and only the Load method and the file name prefix differ.
		/// </summary>
		private string GenerateWIPReconciliationFull(CustomReports customReport)
		{
			string fullReportPath = string.Empty;

			// Saved so they can be put back onto the deserialized definition.
			var automationSettings = customReport.AutomationSettings;
			var savedCustomReport = customReport.ReportsCustomTable;

			XmlSerializer serializer = new XmlSerializer(typeof(CustomReports));
			StringReader reader = new StringReader(customReport.SerializedString);
			customReport = (CustomReports)serializer.Deserialize(reader);

			customReport.ReportsCustomTable = savedCustomReport;
			customReport.AutomationSettings = automationSettings;

			// Same conversion of ID selections into comma-separated strings as the partial report.
			string strAcctMgrIDs = customReport.AccountManagerIDs.Any() ? string.Join(",", (customReport.AccountManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strBillMgrIDs = customReport.BillingManagerIDs.Any() ? string.Join(",", (customReport.BillingManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strContactIDs = customReport.ContactIDs.Any() ? string.Join(",", (customReport.ContactIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strCmpnyIDs = customReport.OfficeCompanyIDs.Any() ? string.Join(",", (customReport.OfficeCompanyIDs).Select(x => (int)x).ToList()) : string.Empty;
			int companyID = customReport.OfficeCompanyIDs.Any() ? (int)customReport.OfficeCompanyIDs.FirstOrDefault() : 0;

			try
			{
				_logger.Trace("[Report Automation Module] Generating WIP reconciliation full detail report.");
				// Argument list and order are the same as in LoadWIPReconciliationPartial, so a
				// change to one signature usually needs checking against the other.
				ReportDataHolder GeneratedReport = ReportGenerator.LoadWIPReconciliationFull(customReport.SortPrimaryText,
																								strAcctMgrIDs,
																								strBillMgrIDs,
																								strContactIDs,
																								customReport.OfficeCompanyIDs.Any() ? customReport.OfficeCompanyIDs.Count() : 0,
																								strCmpnyIDs,
																								customReport.ReportingPeriodPriorDate,
																								customReport.ReportingPeriodForwardDate,
																								customReport.TrackAdjustmentsSeparately,
																								customReport.GroupByAccountManager,
																								customReport.IncludeExpenses,
																								ReportGenerator.GetMyCompanyName(),
																								ReportUtility.REPORT_VERSION_STRING,
																								ReportGenerator.GetMyCompanyNameByID(companyID),
																								customReport.OneAcctMgrPerPage,
																								customReport.CustomDescription,
																								customReport.BillMgrText,
																								customReport.AcctMgrText,
																								customReport.TitlePerPage);

				// The full prefix marks the export; the returned value is this name.
				string fileName = GetFileName("WIPReconciliationReport_Full");
				ReportGenerator.ExportReport(GeneratedReport, _logger, fileName);
				fullReportPath = fileName;
			}
			catch (Exception ex)
			{
				fullReportPath = string.Empty;
				_logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
			}

			return fullReportPath;
		}

		/// <summary>
		/// Builds the invoice reconciliation summary detail report. Beyond the WIP reports, it also
		/// filters by invoice status and office group.
		/// </summary>
		private string GenerateInvoiceRecSummary(CustomReports customReport)
		{
			string fullReportPath = string.Empty;

			// Held aside while the definition is rebuilt from XML, then reattached.
			var automationSettings = customReport.AutomationSettings;
			var savedCustomReport = customReport.ReportsCustomTable;

			XmlSerializer serializer = new XmlSerializer(typeof(CustomReports));
			StringReader reader = new StringReader(customReport.SerializedString);
			customReport = (CustomReports)serializer.Deserialize(reader);

			customReport.ReportsCustomTable = savedCustomReport;
			customReport.AutomationSettings = automationSettings;

			// Invoice status and office group selections are joined into comma lists, like the
			// manager, contact and company selections; empty selections give empty strings.
			string strInvStsIDs = customReport.InvoiceStatusIDs.Any() ? string.Join(",", (customReport.InvoiceStatusIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strAcctMgrIDs = customReport.AccountManagerIDs.Any() ? string.Join(",", (customReport.AccountManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strBillMgrIDs = customReport.BillingManagerIDs.Any() ? string.Join(",", (customReport.BillingManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strContactIDs = customReport.ContactIDs.Any() ? string.Join(",", (customReport.ContactIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strCmpnyIDs = customReport.OfficeCompanyIDs.Any() ? string.Join(",", (customReport.OfficeCompanyIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strOffceGroupIDs = customReport.OfficeGroupIDs.Any() ? string.Join(",", (customReport.OfficeGroupIDs).Select(x => (int)x).ToList()) : string.Empty;
			// Used only for GetMyCompanyNameByID; 0 when no office company is selected.
			int companyID = customReport.OfficeCompanyIDs.Any() ? (int)customReport.OfficeCompanyIDs.FirstOrDefault() : 0;

			try
			{
				_logger.Trace("[Report Automation Module] Generating invoice reconciliation summary detail report.");
				// Here the invoice status list comes right after the sort text and before the
				// manager lists, while the office group list follows the company list, so the two
				// invoice-specific strings sit at different positions.
				ReportDataHolder GeneratedReport = ReportGenerator.LoadInvoiceRecSummaryDetail(customReport.ReportingPeriodPriorDate,
															   customReport.ReportingPeriodForwardDate,
															   customReport.SortPrimaryText,
															   strInvStsIDs,
															   strAcctMgrIDs,
															   strBillMgrIDs,
															   strContactIDs,
															   customReport.OfficeCompanyIDs.Any() ? customReport.OfficeCompanyIDs.Count() : 0,
															   strCmpnyIDs,
															   strOffceGroupIDs,
															   customReport.GroupByAccountManager,
															   ReportGenerator.GetMyCompanyName(),
															   ReportUtility.REPORT_VERSION_STRING,
															   ReportGenerator.GetMyCompanyNameByID(companyID),
															   customReport.TitlePerPage,
															   customReport.OneAcctMgrPerPage,
															   customReport.CustomDescription,
															   customReport.BillMgrText,
															   customReport.AcctMgrText);

				// Returned to the caller after a successful export under this invoice
				// reconciliation prefix.
				string fileName = GetFileName("InvoiceReconciliation_SummaryDetail");
				ReportGenerator.ExportReport(GeneratedReport, _logger, fileName);
				fullReportPath = fileName;
			}
			catch (Exception ex)
			{
				fullReportPath = string.Empty;
				_logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
			}

			return fullReportPath;
		}

		/// <summary>
		/// Builds the partial invoice reconciliation report. It adds the InvoiceReconShowNotes
		/// option to the summary report's inputs and returns the exported name or an empty string.
		/// </summary>
		private string GenerateInvoiceRecPartial(CustomReports customReport)
		{
			string fullReportPath = string.Empty;

			// Kept from the passed object because customReport is replaced by the deserialized
			// copy below.
			var automationSettings = customReport.AutomationSettings;
			var savedCustomReport = customReport.ReportsCustomTable;

			XmlSerializer serializer = new XmlSerializer(typeof(CustomReports));
			StringReader reader = new StringReader(customReport.SerializedString);
			customReport = (CustomReports)serializer.Deserialize(reader);

			customReport.ReportsCustomTable = savedCustomReport;
			customReport.AutomationSettings = automationSettings;

			// Same ID flattening as the summary report, though the strings are built in a
			// different order here; their order in the call below is what matters.
			string strAcctMgrIDs = customReport.AccountManagerIDs.Any() ? string.Join(",", (customReport.AccountManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strBillMgrIDs = customReport.BillingManagerIDs.Any() ? string.Join(",", (customReport.BillingManagerIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strContactIDs = customReport.ContactIDs.Any() ? string.Join(",", (customReport.ContactIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strCmpnyIDs = customReport.OfficeCompanyIDs.Any() ? string.Join(",", (customReport.OfficeCompanyIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strInvStsIDs = customReport.InvoiceStatusIDs.Any() ? string.Join(",", (customReport.InvoiceStatusIDs).Select(x => (int)x).ToList()) : string.Empty;
			string strOffceGroupIDs = customReport.OfficeGroupIDs.Any() ? string.Join(",", (customReport.OfficeGroupIDs).Select(x => (int)x).ToList()) : string.Empty;
			// First office company, or 0, for the company-name lookup.
			int companyID = customReport.OfficeCompanyIDs.Any() ? (int)customReport.OfficeCompanyIDs.FirstOrDefault() : 0;

			try
			{
				_logger.Trace("[Report Automation Module] Generating invoice reconciliation partial detail report.");
				// Unlike LoadInvoiceRecSummaryDetail, the invoice status list is passed after the
				// company list rather than before the manager lists, and the show-notes flag
				// follows grouping by account manager.
				ReportDataHolder GeneratedReport = ReportGenerator.LoadInvoiceRecPartial(customReport.ReportingPeriodPriorDate,
															   customReport.ReportingPeriodForwardDate,
															   customReport.SortPrimaryText,
															   strAcctMgrIDs,
															   strBillMgrIDs,
															   strContactIDs,
															   customReport.OfficeCompanyIDs.Any() ? customReport.OfficeCompanyIDs.Count() : 0,
															   strCmpnyIDs,
															   strInvStsIDs,
															   strOffceGroupIDs,
															   customReport.GroupByAccountManager,
															   customReport.InvoiceReconShowNotes,
															   ReportGenerator.GetMyCompanyName(),
															   ReportUtility.REPORT_VERSION_STRING,
															   ReportGenerator.GetMyCompanyNameByID(companyID),
															   customReport.TitlePerPage,
															   customReport.OneAcctMgrPerPage,
															   customReport.CustomDescription,
															   customReport.BillMgrText,
															   customReport.AcctMgrText);

				// The partial invoice prefix names the export; on success this name is returned.
				string fileName = GetFileName("InvoiceReconciliation_Partial");
				ReportGenerator.ExportReport(GeneratedReport, _logger, fileName);
				fullReportPath = fileName;
			}
			catch (Exception ex)
			{
				fullReportPath = string.Empty;
				_logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
			}

			return fullReportPath;
		}
	}
}
