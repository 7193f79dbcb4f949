/*
 * A subdomain to check, paired with a firm account number.
 */
namespace PortalServiceModel.ViewModels
{
    public class FirmValidateSubDomainDTO
    {
        public string SubDomain { get; set; }
        public long AccountNumber { get; set; }

        public FirmValidateSubDomainDTO() { }

    }
}
