/*
 * User settings tree: user settings hold default values, which hold default work codes as integers
 * for work, to-dos, calls and appointments.
 */
namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.Settings.User
{
    public class UserSettingsModel
    {
        public Settings.User.DefaultValues.DefaultValueModel DefaultValues { get; set; }
    }
}


namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.Settings.User.DefaultValues
{
    public class DefaultValueModel
    {
        public DefaultWorkCodesModel WorkCodes { get; set; }
    }

    public class DefaultWorkCodesModel
    {
        public int WorkCode { get; set; }
        public int ToDo { get; set; }
        public int Call { get; set; }
        public int Appointment { get; set; }
    }
}
