/*
 * Root of the settings tree, splitting into company settings and user settings.
 */
namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.Settings
{
    public class SettingsModel
    {
        public Settings.Company.CompanySettingsModel Company { get; set; }

        public Settings.User.UserSettingsModel User { get; set; }
    }
}
