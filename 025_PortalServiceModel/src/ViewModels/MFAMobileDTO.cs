/*
 * Carries one phone number for mobile multi-factor setup.
 */
namespace PortalServiceModel.ViewModels
{
    public class MFAMobileDTO
    {
        public string PhoneNumber { get; set; }

        public MFAMobileDTO() { }
    }
}
