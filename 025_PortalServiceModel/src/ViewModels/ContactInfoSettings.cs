/*
 * Display name, plus visible and required flags, for one contact field.
 */
namespace PortalServiceModel.ViewModels
{
    public class ContactInfoSettings
    {
        public string SettingDisplayName { get; set; }
        public bool IsVisible { get; set; }
        public bool IsRequired { get; set; }

        public ContactInfoSettings() { }
    }
}
