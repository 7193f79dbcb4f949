/*
 * A new first and last name for a user.
 */
namespace PortalServiceModel.ViewModels
{
    public class UpdateUserDTO
    {
        public string FirstName { get; set; }
        public string LastName { get; set; }

        public UpdateUserDTO() { }

    }
}
