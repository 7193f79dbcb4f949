/*
 * Email and subdomain for a forgot-password request.
 */
namespace PortalServiceModel.ViewModels
{
    public class UserForgotPassword
    {
        public string Email { get; set; }
        public string SubDomain { get; set; }

        public UserForgotPassword() { }
    }
}
