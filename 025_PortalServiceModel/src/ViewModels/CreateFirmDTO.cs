namespace PortalServiceModel.ViewModels
{
    /// <summary>
    /// A new firm (an accounting firm in portal terms) as the desktop company describes it.
    /// </summary>
    public class CreateFirmDTO
    {
        public long AccountNumber { get; set; }
        public string FirmName { get; set; }
        public string Address { get; set; }
        public string Email { get; set; }
        public string Phone { get; set; }
        public string SubDomain { get; set; }
        public string APXUrl { get; set; }

        public CreateFirmDTO() { }
    }
}
