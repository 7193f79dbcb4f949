namespace PortalServiceModel.ViewModels
{
    public class UpdateCreds
    {
        public string OldPassword { get; set; }
        public string NewPassword { get; set; }
        public string Email { get; set; }
        public string SubDomain { get; set; }
    }
}
