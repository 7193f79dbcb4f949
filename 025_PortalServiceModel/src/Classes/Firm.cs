/*
 * Holds a firm's account and profile details, APX merchant settings, notification recipients,
 * favicon and logo file types, appointment scheduling settings and per-field contact info
 * permissions, plus collections of its tax entities, users, document categories, questionnaire
 * previews and remote questionnaire requests. Several related records point back to a firm by its
 * long AccountNumber rather than by an object reference. Users join the firm through FirmUser
 * rows, which also record each user's last login time.
 */
using PortalServiceModel.Interfaces;
using PortalServiceModel.ViewModels;
using System.Collections.Generic;

namespace PortalServiceModel.Classes
{
    public class Firm: IActivity, IEntityRole 
    {
        /// <summary>
        /// The firm's key; DocumentCategory.Firm_AccountNumber,
        /// QuestionnairePreview.FirmAccountNumber, RemoteQuestionnaireRequest.FirmAccountNumber and
        /// FirmUser.FirmID are all long to match it.
        /// </summary>
        public long AccountNumber { get; set; }
        public string FirmName { get; set; }
        public string Address { get; set; }
        public string Email { get; set; }
        public string Phone { get; set; }
        public string Subdomain { get; set; }
        public string APIKeyHash { get; set; }

        /// <summary>
        /// The APX merchant profile ID, merchant ID and URL are plain strings, and nothing here
        /// checks that they are set together.
        /// </summary>
        public string APXMerchantProfileID { get; set; }
        public string APXMerchantID { get; set; }
        public string APXUrl { get; set; }

        public bool IsAPX2Enabled { get; set; }

        /// <summary>
        /// Each notification category keeps its recipients in a single string, so any format is
        /// decided wherever the string is written and read.
        /// </summary>
        public string DocumentsNotificationEmails { get; set; }
        public string PaymentsNotificationEmails { get; set; }
        public string ContactInfoNotificationEmails { get; set; }
        public string QuestionnaireNotificationEmails { get; set; }

        /// <summary>
        /// The favicon and the logo each keep a content type and a file extension as two separate
        /// strings, with no link between them enforced here.
        /// </summary>
        public string FaviconContentType { get; set; }
        public string FaviconExt { get; set; }

        public string LogoContentType { get; set; }
        public string LogoExt { get; set; }

        public bool APXSurchargeClient { get; set; }

        /// <summary>
        /// Duration and interval are whole minutes and default to 0; no range, and no tie to
        /// ScheduleEnabled, is enforced here.
        /// </summary>
        public bool ScheduleEnabled { get; set; }
        public int ScheduleDurationMinutes { get; set; }
        public int ScheduleIntervalMinutes { get; set; }
        public string ScheduleAppointmentTypes { get; set; }

        public ICollection<TaxEntity> TaxEntities { get; set; }
        public ICollection<Activity> History { get; set; }
        public ICollection<FirmUser> FirmUsers { get; set; }
        public ICollection<DocumentCategory> DocumentCategories { get; set; }
        public ICollection<QuestionnairePreview> QuestionnairePreviews { get; set; }
        public ICollection<RemoteQuestionnaireRequest> RemoteQuestionnaireRequests { get; set; }

        #region Start: Constact Info Permissions
        /// <summary>
        /// Twenty-eight ContactInfoStatus settings follow, one per contact field from FileAs
        /// through Custom5, each holding the enum's zero value until set.
        /// </summary>
        public ContactInfoStatus ContactInfoStatusFileAs { get; set; }
        public ContactInfoStatus ContactInfoStatusPrintAs { get; set; }
        public ContactInfoStatus ContactInfoStatusAddressLine1 { get; set; }
        public ContactInfoStatus ContactInfoStatusAddressLine2 { get; set; }
        public ContactInfoStatus ContactInfoStatusAddressLine3 { get; set; }
        public ContactInfoStatus ContactInfoStatusCity { get; set; }
        public ContactInfoStatus ContactInfoStatusState { get; set; }
        public ContactInfoStatus ContactInfoStatusZipCode { get; set; }
        public ContactInfoStatus ContactInfoStatusCountry { get; set; }
        public ContactInfoStatus ContactInfoStatusEmail { get; set; }
        public ContactInfoStatus ContactInfoStatusWebsite { get; set; }
        public ContactInfoStatus ContactInfoStatusTwitter { get; set; }
        public ContactInfoStatus ContactInfoStatusFacebook { get; set; }
        public ContactInfoStatus ContactInfoStatusLinkedIn { get; set; }
        public ContactInfoStatus ContactInfoStatusFirstName { get; set; }
        public ContactInfoStatus ContactInfoStatusLastName { get; set; }
        public ContactInfoStatus ContactInfoStatusTitle { get; set; }
        public ContactInfoStatus ContactInfoStatusWorkPhone { get; set; }
        public ContactInfoStatus ContactInfoStatusHomePhone { get; set; }
        public ContactInfoStatus ContactInfoStatusFax { get; set; }
        public ContactInfoStatus ContactInfoStatusMobilePhone { get; set; }
        public ContactInfoStatus ContactInfoStatusAltPhone { get; set; }
        public ContactInfoStatus ContactInfoStatusInternationalPhone { get; set; }
        public ContactInfoStatus ContactInfoStatusCustom1 { get; set; }
        public ContactInfoStatus ContactInfoStatusCustom2 { get; set; }
        public ContactInfoStatus ContactInfoStatusCustom3 { get; set; }
        public ContactInfoStatus ContactInfoStatusCustom4 { get; set; }
        public ContactInfoStatus ContactInfoStatusCustom5 { get; set; }
        #endregion
    }
}
