/*
 * Response carrying a single URL string for firm settings.
 */
namespace PortalServiceModel.ViewModels
{
    public class FirmSettingsURLResponse
    {
        public string Url { get; set; }

        public FirmSettingsURLResponse() { }
    }
}
