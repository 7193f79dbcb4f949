/*
 * Pairs a phone number with an MFA token string.
 */
namespace PortalServiceModel.ViewModels
{
    public class MFAMobileTokenDTO
    {
        public string PhoneNumber { get; set; }
        public string MfaToken { get; set; }

        public MFAMobileTokenDTO() { }
    }
}
