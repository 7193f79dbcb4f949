/*
 * Firm profile and settings: contact details, notification email lists, logo and favicon
 * extensions, APX merchant setup, contact field settings and scheduling options.
 */
namespace PortalServiceModel.ViewModels
{
    public class FirmDTO
    {
        public long AccountNumber { get; set; }
        public string FirmName { get; set; }
        public string Address { get; set; }
        public string Email { get; set; }
        public string Phone { get; set; }
        public string SubDomain { get; set; }
        /// <summary>
        /// Each notification recipient field is a single string, not a list.
        /// </summary>
        public string DocumentsNotificationEmails { get; set; }
        public string PaymentsNotificationEmails { get; set; }
        public string ContactInfoNotificationEmails { get; set; }
        public string QuestionnaireNotificationEmails { get; set; }
        public string LogoExt { get; set; }
        public string FaviconExt { get; set; }
        public string APXMerchantProfileID { get; set; }
        public string APXMerchantID { get; set; }
        public string APXUrl { get; set; }
        public bool IsAPX2Enabled { get; set; }
        /// <summary>
        /// Null until assigned; it holds the per-field visibility and required flags for contact
        /// info.
        /// </summary>
        public ContactInfoSettingsDTO Settings { get; set; }
        public bool APXSurchargeClient { get; set; }
        public bool ScheduleEnabled { get; set; }
        /// <summary>
        /// The scheduling ints stay 0 when unset, and ScheduleAppointmentTypes is one plain string.
        /// </summary>
        public int ScheduleDurationMinutes { get; set; }
        public int ScheduleIntervalMinutes { get; set; }
        public string ScheduleAppointmentTypes { get; set; }

        public FirmDTO() { }
    }
}
