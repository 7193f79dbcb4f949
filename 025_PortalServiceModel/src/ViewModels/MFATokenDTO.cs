/*
 * Carries a single MFA token string.
 */
namespace PortalServiceModel.ViewModels
{
    public class MFATokenDTO
    {
        public string MfaToken { get; set; }

        public MFATokenDTO() { }
    }
}
