/*
 * Company settings tree: company settings hold payroll-and-time settings, which hold time settings
 * with three project rules and an integer rounding value.
 */
namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.Settings.Company
{
    public class CompanySettingsModel
    {
        /// <summary>
        /// Fully qualified because the type lives in the nested namespace declared below.
        /// </summary>
        public Settings.Company.PayrollAndTime.PayrollAndTimeSettingsModel PayrollAndTime { get; set; }
    }
}


namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.Settings.Company.PayrollAndTime
{
    public class PayrollAndTimeSettingsModel
    {
        public TimeSettingsModel TimeSettings { get; set; }
    }

    public class TimeSettingsModel
    {
        public bool RequireProject { get; set; }

        public bool RequireProjectIfExistForContact { get; set; }

        public bool AutoPopulateProjectIfOnlyOneExist { get; set; }

        public int RoundActualTime { get; set; }
    }
}
