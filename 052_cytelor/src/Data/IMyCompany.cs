
namespace cytelor.Data
{
    /// <summary>
    /// PelriNor MyCompany data access.
    /// </summary>
    public interface IMyCompany
    {
        /// <summary>
        /// Company settings are split across two entities, each exposed separately.
        /// </summary>
        IMyCompany1 MyCompany1 { get; }
        IMyCompany2 MyCompany2 { get; }
    }

    public interface IMyCompany1
    {
        int CompanyID { get; set; }

        /// <summary>
        /// Gets or Sets MyCompany.Name.
        /// </summary>
        string CompanyName { get; set; }

        /// <summary>
        /// Gets or Sets MyCompany.fldCustom1Label. Used for Contact.MiscData1.
        /// </summary>
        string Custom1Label { get; set; }

        /// <summary>
        /// Gets or Sets MyCompany.fldCustom2Label. Used for Contact.MiscData2.
        /// </summary>
        string Custom2Label { get; set; }

        /// <summary>
        /// Gets or Sets MyCompany.fldCustom3Label. Used for Contact.MiscData3.
        /// </summary>
        string Custom3Label { get; set; }

        /// <summary>
        /// Gets or Sets MyCompany.fldCustom4Label. Used for Contact.MiscData4.
        /// </summary>
        string Custom4Label { get; set; }
        /// <summary>
        /// Gets or Sets MyCompany.fldCustom5Label. Used for Contact.MiscData5.
        /// </summary>
        string Custom5Label { get; set; }

        /// <summary>
        /// The settings below are read from the company record when time cards and schedules are
        /// handled.
        /// </summary>
        string Office { get; set; }

        bool TimeCardShowCompletedProjects { get; set; }

        /// <summary>
        /// When true, RestrictTimeEntryDays limits how many days back time may be entered.
        /// </summary>
        bool RestrictTimeEntry { get; set; }

        /// <summary>
        /// This count of days only applies when RestrictTimeEntry is true.
        /// </summary>
        int RestrictTimeEntryDays { get; set; }

        /// <summary>
        /// ScheduleReminderOn, ScheduleReminderValue and ScheduleReminderUnit are the company
        /// defaults for a schedule reminder.
        /// </summary>
        bool ScheduleReminderOn { get; set; }

        /// <summary>
        /// ScheduleReminderValue is a count measured in ScheduleReminderUnit, so five with a unit
        /// of minutes is five minutes.
        /// </summary>
        int ScheduleReminderValue { get; set; }

        int ScheduleReminderUnit { get; set; }
    }

    public interface IMyCompany2
    {
        /// <summary>
        /// Round Actual Time value from database.
        /// </summary>
        int RoundActualTime { get; set; }
        /// <summary>
        /// Round Billable Time value from database.
        /// </summary>
        int RoundBillableTime { get; set; }
        /// <summary>
        /// Outgoing client portal email address.
        /// </summary>
        string PortalEmailsFrom { get; set; }
        /// <summary>
        /// The portal email account name.
        /// </summary>
        string PortalEmailsFromDisplayAs { get; set; }
        /// <summary>
        /// Hosting server's name (machine name).
        /// </summary>
        string fldCYTELORServerName { get; set; }
        /// <summary>
        /// Hosting server's newest known IP address.
        /// </summary>
        string fldCYTELORServerIP { get; set; }
        /// <summary>
        /// Flag that turns APX portal payments on or off for the company.
        /// </summary>
        bool APXPortalEnabled { get; set; }
    }
}
