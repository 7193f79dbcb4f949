namespace CustomReportsAutomation.Module.Helpers
{
    /// <summary>The reports of the contact group (CustomReport.Id of a contact report).</summary>
    public enum ReportEntry
    {
        ContactFullReport = 1,
        ContactAddressBookReport,
        ContactBillToContactsReport,
        ContactBirthdayListReport,
        ContactHiddenContactReport,
        ContactProfessionReport,
        ContactPhoneListingReport,
        ContactListingReport,
        ContactActivityReport,
        ContactRolodexReport,
        ContactCustomFieldReport,
        ContactPortalContactsReport
    }
}
