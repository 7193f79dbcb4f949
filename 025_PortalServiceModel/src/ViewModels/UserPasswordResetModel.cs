/*
 * Password reset input holding subdomain, reset token, new password and MFA token, with the email
 * kept in lower case.
 */
namespace PortalServiceModel.ViewModels
{
    public class UserPasswordResetModel
    {
        private string _email;
        public string Email 
        {
            get
            {
                return _email?.ToLower();
            }
            set
            {
                _email = value?.ToLower();
            }
        }
        public string SubDomain { get; set; }
        public string Token { get; set; }
        public string NewPassword { get; set; }
        public string MFAToken { get; set; }

        public UserPasswordResetModel() { }
    }

}
