/*
 * User sign-in data: subdomain, email and password, plus MFA and reCAPTCHA tokens.
 */
namespace PortalServiceModel.ViewModels
{
    public class UserCreds
    {
        public string Subdomain { get; set; }
        public string Email { get; set; }
        public string Password { get; set; }
        public string MFAToken { get; set; }
        public string ReCaptchaToken { get; set; }

        public UserCreds() { }
    }
}
