
namespace cytelor.Data
{
    /// <summary>
    /// Employee wrapper.
    /// </summary>
    public interface IEmployee
    {
        #region Properties

        #region employee identifier 
        /// <summary>
        /// The Employee Address Line 1.
        /// </summary>
        string AddressLine1 { get; set; }

        /// <summary>
        /// The Employee Address Line 2.
        /// </summary>
        string AddressLine2 { get; set; }

        /// <summary>
        /// The Employee City.
        /// </summary>
        string City { get; set; }

        /// <summary>
        /// The Employee CompanyID.
        /// </summary>
        int CompanyID { get; set; }

        /// <summary>
        /// The Employee ID.
        /// </summary>
        int EmployeeID { get; set; }

        /// <summary>
        /// The person's full name.
        /// </summary>
        string FullName { get; set; }
        #endregion

        #region real name
        /// <summary>
        /// The Employee's first name proper.
        /// </summary>
        string FirstName { get; set; }

        /// <summary>
        /// The Employee's last name proper.
        /// </summary>
        string LastName { get; set; }

        #endregion

        /// <summary>
        /// The Employee's Portal (proper) e-mail.
        /// </summary>
        string PortalEmailAddress { get; set; }

        /// <summary>
        /// The Employee's e-mail address.
        /// </summary>
        string EmailAddress { get; set; }

        /// <summary>
        /// The Employee's Portal ID.
        /// </summary>
        int PortalID { get; set; }

        /// <summary>
        /// The Employee's Portal password used for negotiated authentications.
        /// </summary>
        string PortalPassword { get; set; }

        /// <summary>
        /// The Employee's State.
        /// </summary>
        string State { get; set; }

        /// <summary>
        /// The Employee's Work Phone Number.
        /// </summary>
        string WorkPhone { get; set; }

        /// <summary>
        /// The Employee's Zip Code.
        /// </summary>
        string Zip { get; set; }

        /// <summary>
        /// Whether or not to show the account number in the summary list within the portal.
        /// </summary>
        bool TimeCardSummaryListShowAcctNumber { get; set; }

        /// <summary>
        /// Whether or not to show the date in the summary list within the portal.
        /// </summary>
        bool TimeCardSummaryListShowDate { get; set; }

        /// <summary>
        /// Whether or not to show the project in the summary list within the portal.
        /// </summary>
        bool TimeCardSummaryListShowProject { get; set; }

        /// <summary>
        /// Whether or not to show the status in the summary list within the portal.
        /// </summary>
        bool TimeCardSummaryListShowStatus { get; set; }

        /// <summary>
        /// Whether or not to show the work code in the summary list within the portal.
        /// </summary>
        bool TimeCardSummaryListShowWorkCode { get; set; }

        /// <summary>
        /// Whether or not to show the work code description in the summary list within the portal.
        /// </summary>
        bool TimeCardSummaryListShowWorkCodeDescription { get; set; }

        /// <summary>
        /// Whether or not to show the start and end time in the summary list within the portal.
        /// </summary>
        bool TimeCardSummaryListShowStartEndTimes { get; set; }

        /// <summary>
        /// Whether or not to show the billable time in the summary list within the portal.
        /// </summary>
        bool TimeCardSummaryListShowBillableTime { get; set; }

        /// <summary>
        /// Whether or not to show the rate in the summary list within the portal.
        /// </summary>
        bool TimeCardSummaryListShowRate { get; set; }

        /// <summary>
        /// Whether or not to show the notes in the summary list within the portal.
        /// </summary>
        bool TimeCardSummaryListShowNotes { get; set; }

        /// <summary>
        /// Security: For client portal to show specified adhoc information.
        /// True or false depending on the employee.
        /// </summary>
        bool Admin { get; set; }

        /// <summary>
        /// Security: For client portal to show specified adhoc information.
        /// True or false depending on the employee.
        /// </summary>
        bool TimeKeeper { get; set; }

        /// <summary>
        /// Security: For client portal to show specified adhoc information.
        /// True or false depending on the employee.
        /// </summary>
        bool BillingManager { get; set; }

        #endregion
    }
}
