/*
 * Holds only a subdomain string for the firm token check.
 */
namespace PortalServiceModel.ViewModels
{
    public class FirmValidateTokenDTO
    {
        public string Subdomain { get; set; }

        public FirmValidateTokenDTO() { }
    }
}
