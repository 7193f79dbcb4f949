/*
 * Builds five contact-based reports (profession, phone listing, contact list, contact activity and
 * rolodex) from a saved CustomReports definition and exports each one. Every method takes the same
 * path: it rebuilds the definition from its SerializedString XML, copies the live
 * AutomationSettings and ReportsCustomTable back onto the rebuilt object, and turns the selected
 * ID collections into filter strings. It then calls the matching ReportGenerator loader and hands
 * the result to ReportGenerator.ExportReport under a name from GetFileName. The method returns
 * that name, or an empty string when loading or exporting throws; the exception is logged at debug
 * level and not rethrown. Deserialization runs before each try block, so a bad SerializedString
 * throws out of the method instead of producing an empty name.
 */
using System;
using System.IO;
using System.Linq;
using System.Xml.Serialization;
using Common.Logging;
using LinqLayer;
using ReportsGenerator;

namespace CustomReportsAutomation.Module.Modules
{
    public partial class CustomReportAutomationModule : ICustomReportAutomationModule
    {
        /// <summary>
        /// Builds the profession report, whose only selection filter is the set of contact offices,
        /// and returns the exported file name or an empty string on failure.
        /// </summary>
        private string GenerateProfessionReport(CustomReports customReport)
        {
            var reportName = string.Empty;

            // The deserialized object replaces the customReport parameter, so these two values are
            // read first and copied back afterwards. Without that, the rebuilt copy would carry
            // whatever the XML held for AutomationSettings and ReportsCustomTable.
            var auto = customReport.AutomationSettings;
            var repCustom = customReport.ReportsCustomTable;
            var serializer = new XmlSerializer(typeof(CustomReports));
            var reader = new StringReader(customReport.SerializedString);
            customReport = (CustomReports)serializer.Deserialize(reader);
            customReport.ReportsCustomTable = repCustom;
            customReport.AutomationSettings = auto;
			

            // Each selected office is cast to int and joined with commas, so offices 3 and 7 give
            // "3,7". An empty selection gives an empty string, which the loader receives together
            // with a count of 0.
            var contactOfficeIDsValue = customReport.ContactOfficeIDsValue.Any()
                                            ? string.Join(",",
                                                          customReport.ContactOfficeIDsValue.Select(x => (int)x)
                                                                      .ToList())
                                            : string.Empty;

			 // Only the first selected office picks the company name for the report header, so
			 // offices 5 and 9 give 5. With no office selected, 0 is passed to
			 // GetMyCompanyNameByID.
			 var contactOfficeIDInstance = customReport.ContactOfficeIDsValue.Any()
                ? (int)customReport.ContactOfficeIDsValue.FirstOrDefault()
                : 0;
				
            try
            {
                _logger.Trace("[Report Automation Module] Generating profession report.");

                // The count and the joined list are passed as a pair. The Any() check yields the
                // same 0 that Count() would give for an empty selection. The arguments are
                // positional, so their order must match the loader's parameters.
                var reportData = ReportGenerator.LoadProfessionReport(
								  customReport.ContactOfficeIDsValue.Any()
                                      ? customReport.ContactOfficeIDsValue.Count()
                                      : 0, 
								  contactOfficeIDsValue, 
								  ReportGenerator.GetMyCompanyName(),
                                  ReportUtility.REPORT_VERSION_STRING,
                                  customReport.CustomDescription,
                                  ReportGenerator.GetMyCompanyNameByID(contactOfficeIDInstance));

				// The file name is only requested after the data has loaded. A failure in
				// LoadProfessionReport therefore never reaches GetFileName.
				reportName = GetFileName("ProfessionReport");
				ReportGenerator.ExportReport(reportData, _logger, reportName);
                
            }
            catch (Exception ex)
            {
                // If ExportReport throws after GetFileName has already set the name, it is cleared
                // here. The caller then never receives the name of a file whose export failed.
                reportName = string.Empty;
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }

            return reportName;
        }

        /// <summary>
        /// Builds the phone listing report from contact groups, contact types, entity types,
        /// account managers, offices, professions, the contact month and a sort choice. It returns
        /// the exported file name or an empty string on failure.
        /// </summary>
        private string GeneratePhoneListingReport(CustomReports customReport)
        {
            var reportName = string.Empty;

            // Same rehydration as the other report methods: the two live settings survive because
            // they are read before deserializing and reassigned after it.
            var auto = customReport.AutomationSettings;
            var repCustom = customReport.ReportsCustomTable;
            var serializer = new XmlSerializer(typeof(CustomReports));
            var reader = new StringReader(customReport.SerializedString);
            customReport = (CustomReports)serializer.Deserialize(reader);
            customReport.ReportsCustomTable = repCustom;
            customReport.AutomationSettings = auto;
			
            // Contact types, entity types and account managers are each joined into a plain
            // comma-separated list of ints. Types 2 and 4, for example, become "2,4". An empty
            // selection yields an empty string.
            var contactTypeIDs = customReport.ContactFilterContactTypeIDs.Any()
                                     ? string.Join(",",
                                                   customReport.ContactFilterContactTypeIDs.Select(x => (int)x).ToList
                                                       ())
                                     : string.Empty;
            var entityTypeIDs = customReport.ContactFilterEntityTypeIDs.Any()
                                    ? string.Join(",",
                                                  customReport.ContactFilterEntityTypeIDs.Select(x => (int)x)
                                                              .ToList())
                                    : string.Empty;
            var accountManagerID = customReport.ContactFilterAccountManager.Any()
                                       ? string.Join(",",
                                                     customReport.ContactFilterAccountManager.Select(x => (int)x)
                                                                 .ToList())
                                       : string.Empty;
            var contactOfficeIDsValue = customReport.ContactOfficeIDsValue.Any()
                                            ? string.Join(",",
                                                          customReport.ContactOfficeIDsValue.Select(x => (int)x)
                                                                      .ToList())
                                            : string.Empty;
            // Unlike the comma lists above, professions are turned into a filter fragment by
            // ReportGenerator.ToSQL from the fldProfessionID column, the ID list and the " and "
            // connector. The resulting string, or an empty string when none are selected, goes to
            // the loader unchanged.
            var professionIDs = customReport.ContactProfessionIDs.Any()
                                    ? ReportGenerator.ToSQL("fldProfessionID",
                                                            customReport.ContactProfessionIDs.Select(x => (int)x).ToList()
                                                                , " and ")
                                    : string.Empty;
			
			// As in the other reports, the first selected office, or 0 when none is selected,
			// picks the company name shown by GetMyCompanyNameByID.
			var contactOfficeIDInstance = customReport.ContactOfficeIDsValue.Any()
                ? (int)customReport.ContactOfficeIDsValue.FirstOrDefault()
                : 0;
				
            try
            {
                _logger.Trace("[Report Automation Module] Generating phone listing report.");

				// GetContactGroupsWhere converts the selected contact groups into the first
				// argument. Each comma-list filter then follows as a count and its string. Both
				// ContactSortBy and ContactSortByText are passed, the text as the last argument.
				var reportData = ReportGenerator.LoadPhoneListingReport(ReportGenerator.GetContactGroupsWhere(customReport.ContactGroupIDs),
                                            customReport.ContactFilterContactTypeIDs.Any()
                                                ? customReport.ContactFilterContactTypeIDs.Count()
                                                : 0,
                                            contactTypeIDs,
                                            customReport.ContactFilterEntityTypeIDs.Any()
                                                ? customReport.ContactFilterEntityTypeIDs.Count()
                                                : 0,
                                            entityTypeIDs,
                                            customReport.ContactFilterAccountManager.Any()
                                                ? customReport.ContactFilterAccountManager.Count()
                                                : 0,
                                            accountManagerID,
                                            customReport.ContactMonth,
                                            customReport.ContactOfficeIDsValue.Any()
                                                ? customReport.ContactOfficeIDsValue.Count()
                                                : 0,
                                            contactOfficeIDsValue,
                                            professionIDs,
                                            customReport.ContactSortBy,
								 ReportGenerator.GetMyCompanyName(),
                                  ReportUtility.REPORT_VERSION_STRING,
                                  customReport.CustomDescription,
                                  ReportGenerator.GetMyCompanyNameByID(contactOfficeIDInstance),
											customReport.ContactSortByText);

				// The file name is taken only after the data has loaded, and export runs under it.
				reportName = GetFileName("PhoneListingReport");
				ReportGenerator.ExportReport(reportData, _logger, reportName);
            }
            catch (Exception ex)
            {
                // Clearing the name on any exception keeps the return contract: a non-empty result
                // means both load and export finished.
                reportName = string.Empty;
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }

            return reportName;
        }
        
        /// <summary>
        /// Builds the contact list report. It uses the phone listing filters plus billing managers
        /// and the flags for grouping by account manager and billing manager. It returns the
        /// exported file name or an empty string on failure.
        /// </summary>
        private string GenerateContactListReport(CustomReports customReport)
        {
            var reportName = string.Empty;

            // Rehydrates the definition from XML and keeps the live AutomationSettings and
            // ReportsCustomTable, as the other methods do.
            var auto = customReport.AutomationSettings;
            var repCustom = customReport.ReportsCustomTable;
            var serializer = new XmlSerializer(typeof(CustomReports));
            var reader = new StringReader(customReport.SerializedString);
            customReport = (CustomReports)serializer.Deserialize(reader);
            customReport.ReportsCustomTable = repCustom;
            customReport.AutomationSettings = auto;
			
            // Offices, contact types, entity types, account managers and billing managers all
            // become comma-joined int lists, and each is empty when nothing is selected.
            var contactOfficeIDsValue = customReport.ContactOfficeIDsValue.Any()
                                            ? string.Join(",",
                                                          customReport.ContactOfficeIDsValue.Select(x => (int)x)
                                                                      .ToList())
                                            : string.Empty;
            var contactTypeIDs = customReport.ContactFilterContactTypeIDs.Any()
                                     ? string.Join(",",
                                                   customReport.ContactFilterContactTypeIDs.Select(x => (int)x).ToList
                                                       ())
                                     : string.Empty;
            var entityTypeIDs = customReport.ContactFilterEntityTypeIDs.Any()
                                    ? string.Join(",",
                                                  customReport.ContactFilterEntityTypeIDs.Select(x => (int)x)
                                                              .ToList())
                                    : string.Empty;
            var accountManagerID = customReport.ContactFilterAccountManager.Any()
                                       ? string.Join(",",
                                                     customReport.ContactFilterAccountManager.Select(x => (int)x)
                                                                 .ToList())
                                       : string.Empty;
            var billingManagerID = customReport.ContactFilterBillingManager.Any()
                                       ? string.Join(",",
                                                     customReport.ContactFilterBillingManager.Select(x => (int)x)
                                                                 .ToList())
                                       : string.Empty;
            // Professions again go through ToSQL on fldProfessionID with " and ", not through a
            // comma join.
            var professionIDs = customReport.ContactProfessionIDs.Any()
                                    ? ReportGenerator.ToSQL("fldProfessionID",
                                                            customReport.ContactProfessionIDs.Select(x => (int)x).ToList
                                                                ()
                                                                , " and ")
                                    : string.Empty;
			
			// The first selected office, or 0, chooses the company name for the header.
			var contactOfficeIDInstance = customReport.ContactOfficeIDsValue.Any()
                ? (int)customReport.ContactOfficeIDsValue.FirstOrDefault()
                : 0;
				
            try
            {
                _logger.Trace("[Report Automation Module] Generating contact list report.");

                // The first argument is the constant -1. After the contact-group filter, each
                // comma list is passed as a count followed by its string, in the order offices,
                // contact types, entity types, account managers, billing managers. The two
                // grouping flags come before the sort choice. Keep this order when editing, since
                // the loader takes these arguments positionally.
                var reportData = ReportGenerator.LoadContactListReport(-1,
                                            ReportGenerator.GetContactGroupsWhere(
                                                    customReport.ContactGroupIDs),
                                            customReport.ContactOfficeIDsValue.Any()
                                                ? customReport.ContactOfficeIDsValue.Count()
                                                : 0,
                                            contactOfficeIDsValue,
                                            customReport.ContactFilterContactTypeIDs.Any()
                                                ? customReport.ContactFilterContactTypeIDs.Count()
                                                : 0,
                                            contactTypeIDs,
                                            customReport.ContactFilterEntityTypeIDs.Any()
                                                ? customReport.ContactFilterEntityTypeIDs.Count()
                                                : 0,
                                            entityTypeIDs,
                                            customReport.ContactFilterAccountManager.Any()
                                                ? customReport.ContactFilterAccountManager.Count()
                                                : 0,
                                            accountManagerID,
                                            customReport.ContactFilterBillingManager.Any()
                                                ? customReport.ContactFilterBillingManager.Count()
                                                : 0,
                                            billingManagerID,
                                            customReport.ContactMonth,
                                            professionIDs,
                                            customReport.ContactGrpByAcctMgr,
                                            customReport.ContactGrpByBillMgr,
                                            customReport.ContactSortBy,
											ReportGenerator.GetMyCompanyName(),
								ReportUtility.REPORT_VERSION_STRING,
                                  customReport.CustomDescription,
                                  ReportGenerator.GetMyCompanyNameByID(contactOfficeIDInstance));
											
                // The name is created only after a successful load and is used for the export.
                reportName = GetFileName("ContactListingReport");
                ReportGenerator.ExportReport(reportData, _logger, reportName);
                
            }
            catch (Exception ex)
            {
                // Any load or export exception leaves the method returning an empty string.
                reportName = string.Empty;
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }

            return reportName;
        }        

        /// <summary>
        /// Builds the contact activity report for the span from ReportingPeriodPriorDate to
        /// ReportingPeriodForwardDate. It filters by contacts, projects, staff, assigners, offices
        /// and contact types, and the activity-kind flags choose what appears. It returns the
        /// exported file name or an empty string on failure.
        /// </summary>
        private string GenerateContactActivityReport(CustomReports customReport)
        {
            var reportName = string.Empty;

            // Copies the live settings back onto the object rebuilt from SerializedString, as in
            // the other reports.
            var auto = customReport.AutomationSettings;
            var repCustom = customReport.ReportsCustomTable;
            var serializer = new XmlSerializer(typeof(CustomReports));
            var reader = new StringReader(customReport.SerializedString);
            customReport = (CustomReports)serializer.Deserialize(reader);
            customReport.ReportsCustomTable = repCustom;
            customReport.AutomationSettings = auto;
			
            // Selected contacts become a ToSQL fragment on the C.fldContactID column. With no
            // contacts selected, the string is empty.
            var contactIDsValue = customReport.ContactFilterContactIDs.Any()
                                      ? ReportGenerator.ToSQL("C.fldContactID",
                                                              customReport.ContactFilterContactIDs.Select(x => (int)x)
                                                                          .ToList(), " and ")
                                      : string.Empty;
            // The project filter stays empty unless both projects and contacts are selected. A
            // project selection with no contact selection is therefore dropped.
            var projectIDs = string.Empty;
            if (customReport.ContactFilterProjectIDs.Any() && customReport.ContactFilterContactIDs.Any())
            {
                // The column depends on how many contacts are chosen. With contacts 12 and 15 and
                // project 4, the fragment is built on P.fldProjectDescriptionID. With contact 12
                // alone it is built on a.ProjectID.
                projectIDs = customReport.ContactFilterContactIDs.Count() > 1
                                 ? ReportGenerator.ToSQL("P.fldProjectDescriptionID",
                                                         customReport.ContactFilterProjectIDs.Select(x => (int)x)
                                                                     .ToList(), " and ")
                                 : ReportGenerator.ToSQL("a.ProjectID",
                                                         customReport.ContactFilterProjectIDs.Select(x => (int)x)
                                                                     .ToList(), " and ");
            }
            // Staff and assigned-by selections become ToSQL fragments on a.fldEmployeeID and
            // a.AssignedByID, and each is empty when nothing is selected.
            var staffIDs = customReport.ContactFilterStaffIDs.Any()
                               ? ReportGenerator.ToSQL("a.fldEmployeeID",
                                                       customReport.ContactFilterStaffIDs.Select(x => (int)x).ToList(),
                                                       " and ")
                               : string.Empty;
            var assignedByIDs = customReport.ContactFilterAssignedByIDs.Any()
                                    ? ReportGenerator.ToSQL("a.AssignedByID",
                                                            customReport.ContactFilterAssignedByIDs.Select(x => (int)x)
                                                                        .ToList(), " and ")
                                    : string.Empty;
            // Offices and contact types stay comma-joined int lists and are later paired with
            // their counts.
            var contactOfficeIDsValue = customReport.ContactOfficeIDsValue.Any()
                                            ? string.Join(",",
                                                          customReport.ContactOfficeIDsValue.Select(x => (int)x)
                                                                      .ToList())
                                            : string.Empty;
            var contactTypeIDs = customReport.ContactFilterContactTypeIDs.Any()
                                     ? string.Join(",",
                                                   customReport.ContactFilterContactTypeIDs.Select(x => (int)x).ToList
                                                       ())
                                     : string.Empty;
			// The first selected office, or 0, chooses the company name passed to the loader.
			var contactOfficeIDInstance = customReport.ContactOfficeIDsValue.Any()
                ? (int)customReport.ContactOfficeIDsValue.FirstOrDefault()
                : 0;
				
            try
            {
                _logger.Trace("[Report Automation Module] Generating contact activity report.");
				

                // The arguments run in this order: dates, SQL fragments, count and list pairs, the
                // eight activity flags and the sort text. Company name, version and office company
                // name follow, then the display texts of the chosen filters. Here
                // CustomDescription comes last, unlike the other loaders where it comes before the
                // office company name.
                var reportData =
                    ReportGenerator.LoadContactActivityReport(customReport.ReportingPeriodPriorDate,
                                                              customReport.ReportingPeriodForwardDate,
                                                              contactIDsValue,
                                                              projectIDs,
                                                              staffIDs,
                                                              assignedByIDs,
                                                              customReport.ContactOfficeIDsValue.Any()
                                                                  ? customReport.ContactOfficeIDsValue.Count()
                                                                  : 0,
                                                              contactOfficeIDsValue,
                                                              customReport.ContactFilterContactTypeIDs.Any()
                                                                  ? customReport.ContactFilterContactTypeIDs.Count()
                                                                  : 0,
                                                              contactTypeIDs,
                                                              customReport.ActivitiesCalls,
                                                              customReport.ActivitiesToDos,
                                                              customReport.ActivitiesProject,
                                                              customReport.ActivitiesSchedule,
                                                              customReport.ActivitiesTimeCards,
                                                              customReport.ActivitiesAssignments,
                                                              customReport.ActivitiesCompleted,
                                                              customReport.ActivitiesUncompleted,
                                                              customReport.ContactSortByText,
															  ReportGenerator.GetMyCompanyName(),
								  ReportUtility.REPORT_VERSION_STRING,
                                  ReportGenerator.GetMyCompanyNameByID(contactOfficeIDInstance),
                                                              customReport.ContactFilterContactText,
                                                              customReport.ContactFilterProjectText,
                                                              customReport.ContactFilterStaffText,
                                                              customReport.ContactFilterAssignedByText,
                                                              customReport.FiltersNote,
															  customReport.CustomDescription
                                                              );
                // The export name is made only after the activity data has loaded.
                reportName = GetFileName("ContactActivityReport");
                ReportGenerator.ExportReport(reportData, _logger, reportName);
                
            }
            catch (Exception ex)
            {
                // On failure the name is cleared, so the caller sees an empty string rather than a
                // name with no exported file behind it.
                reportName = string.Empty;
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }

            return reportName;
        }       
        
        /// <summary>
        /// Builds the rolodex report. Except for offices, every filter becomes a ToSQL fragment on
        /// a C.-prefixed column. No company name or version string is passed. It returns the
        /// exported file name or an empty string on failure.
        /// </summary>
        private string GenerateRolodexReport(CustomReports customReport)
        {
            var reportName = string.Empty;

            // Rehydrates the definition from XML while keeping the live AutomationSettings and
            // ReportsCustomTable.
            var auto = customReport.AutomationSettings;
            var repCustom = customReport.ReportsCustomTable;
            var serializer = new XmlSerializer(typeof(CustomReports));
            var reader = new StringReader(customReport.SerializedString);
            customReport = (CustomReports)serializer.Deserialize(reader);
            customReport.ReportsCustomTable = repCustom;
            customReport.AutomationSettings = auto;
			
            // Contact types and entity types become fragments on C.fldContactTypeID and
            // C.fldEntityTypeID joined by " and ". In the other reports these filters are comma
            // lists.
            var contactTypeIDs = customReport.ContactFilterContactTypeIDs.Any()
                                     ? ReportGenerator.ToSQL("C.fldContactTypeID",
                                                             customReport.ContactFilterContactTypeIDs.Select(x => (int)x)
                                                                         .ToList(), " and ")
                                     : string.Empty;
            var entityTypeIDs = customReport.ContactFilterEntityTypeIDs.Any()
                                    ? ReportGenerator.ToSQL("C.fldEntityTypeID",
                                                            customReport.ContactFilterEntityTypeIDs.Select(x => (int)x)
                                                                        .ToList(), " and ")
                                    : string.Empty;
            // This reads ContactFilterAccountManagerIDs, a different property from the
            // ContactFilterAccountManager used by the phone listing and contact list reports. Its
            // values filter on C.fldAssignedEmpID.
            var accountManagerIDs = customReport.ContactFilterAccountManagerIDs.Any()
                                        ? ReportGenerator.ToSQL("C.fldAssignedEmpID",
                                                                customReport.ContactFilterAccountManagerIDs.Select(
                                                                    x => (int)x).ToList(), " and ")
                                        : string.Empty;
            // Contact and profession selections become fragments on C.fldContactID and
            // C.fldProfessionID, and each is empty when nothing is selected.
            var contactIDs = customReport.ContactFilterContactIDs.Any()
                                 ? ReportGenerator.ToSQL("C.fldContactID",
                                                         customReport.ContactFilterContactIDs.Select(x => (int)x).ToList
                                                             (), " and ")
                                 : string.Empty;
            var professionIDs = customReport.ContactProfessionIDs.Any()
                                    ? ReportGenerator.ToSQL("C.fldProfessionID",
                                                            customReport.ContactProfessionIDs.Select(x => (int)x).ToList
                                                                (), " and ")
                                    : string.Empty;
            // Offices are the one filter still passed as a comma list together with a count. No
            // first-office lookup is made in this method.
            var contactOfficeIDsValue = customReport.ContactOfficeIDsValue.Any()
                                            ? string.Join(",",
                                                          customReport.ContactOfficeIDsValue.Select(x => (int)x)
                                                                      .ToList())
                                            : string.Empty;
				
            try
            {
                _logger.Trace("[Report Automation Module] Generating rolodex report.");

                // The group filter and the five fragments come first, then the contact month, the
                // office count and list, the rolodex size text and the custom description last.
                var reportData =
                    ReportGenerator.LoadRolodexReport(ReportGenerator.GetContactGroupsWhere(customReport.ContactGroupIDs),
                                                              contactTypeIDs,
                                                              entityTypeIDs,
                                                              accountManagerIDs,
                                                              contactIDs,
                                                              professionIDs,
                                                              customReport.ContactMonth,
                                                              customReport.ContactOfficeIDsValue.Any()
                                                                  ? customReport.ContactOfficeIDsValue.Count()
                                                                  : 0,
                                                              contactOfficeIDsValue,
                                                              customReport.FiltersRolodexSizeText,
															  customReport.CustomDescription
                                                              );
                // The file name is requested only after LoadRolodexReport returns.
                reportName = GetFileName("RolodexReport");
                ReportGenerator.ExportReport(reportData, _logger, reportName);
                
            }
            catch (Exception ex)
            {
                // An exception from loading or exporting ends here with an empty name and a debug
                // log entry.
                reportName = string.Empty;
                _logger.Debug("[Report Automation Module] Failed to generate or export report.", ex);
            }

            // Callers get the export name on success and an empty string otherwise.
            // Deserialization errors never reach this line, because they throw before the try
            // block.
            return reportName;
        }
    }
}
