/*
 * Holds one ContactInfoSettings for each contact field, so that every field has its own display
 * name, visibility and required flag. The fields cover names, address lines, location, email and
 * website, social links, phones and five custom slots. FirmDTO exposes this object as its Settings
 * property.
 */
namespace PortalServiceModel.ViewModels
{
    public class ContactInfoSettingsDTO
    {
        /// <summary>
        /// Each property is a reference that stays null until it is assigned, so callers must check
        /// it before reading IsVisible or IsRequired.
        /// </summary>
        public ContactInfoSettings ContactInfoStatusFileAs { get; set; }
        public ContactInfoSettings ContactInfoStatusPrintAs { get; set; }
        /// <summary>
        /// There are three separate address lines, and each can be shown or required on its own.
        /// </summary>
        public ContactInfoSettings ContactInfoStatusAddressLine1 { get; set; }
        public ContactInfoSettings ContactInfoStatusAddressLine2 { get; set; }
        public ContactInfoSettings ContactInfoStatusAddressLine3 { get; set; }
        public ContactInfoSettings ContactInfoStatusCity { get; set; }
        public ContactInfoSettings ContactInfoStatusState { get; set; }
        public ContactInfoSettings ContactInfoStatusZipCode { get; set; }
        public ContactInfoSettings ContactInfoStatusCountry { get; set; }
        public ContactInfoSettings ContactInfoStatusEmail { get; set; }
        public ContactInfoSettings ContactInfoStatusWebsite { get; set; }
        public ContactInfoSettings ContactInfoStatusTwitter { get; set; }
        public ContactInfoSettings ContactInfoStatusFacebook { get; set; }
        public ContactInfoSettings ContactInfoStatusLinkedIn { get; set; }
        public ContactInfoSettings ContactInfoStatusFirstName { get; set; }
        public ContactInfoSettings ContactInfoStatusLastName { get; set; }
        public ContactInfoSettings ContactInfoStatusTitle { get; set; }
        /// <summary>
        /// Six phone-related fields follow, fax included, and each is configured on its own.
        /// </summary>
        public ContactInfoSettings ContactInfoStatusWorkPhone { get; set; }
        public ContactInfoSettings ContactInfoStatusHomePhone { get; set; }
        public ContactInfoSettings ContactInfoStatusFax { get; set; }
        public ContactInfoSettings ContactInfoStatusMobilePhone { get; set; }
        public ContactInfoSettings ContactInfoStatusAltPhone { get; set; }
        public ContactInfoSettings ContactInfoStatusInternationalPhone { get; set; }
        /// <summary>
        /// Five generic custom slots follow, and each one's meaning comes only from its
        /// SettingDisplayName.
        /// </summary>
        public ContactInfoSettings ContactInfoStatusCustom1 { get; set; }
        public ContactInfoSettings ContactInfoStatusCustom2 { get; set; }
        public ContactInfoSettings ContactInfoStatusCustom3 { get; set; }
        public ContactInfoSettings ContactInfoStatusCustom4 { get; set; }
        public ContactInfoSettings ContactInfoStatusCustom5 { get; set; }

        public ContactInfoSettingsDTO() { }
    }

}
