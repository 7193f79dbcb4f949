/*
 * Email and password pair that make up admin credentials.
 */
namespace PortalServiceModel.ViewModels
{
    public class AdminCreds
    {
        public string Email { get; set; }
        public string Password { get; set; }

        public AdminCreds() { }

    }

}
