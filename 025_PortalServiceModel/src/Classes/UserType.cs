/*
 * Three kinds of account; with no explicit values, Admin is 0 and so the default.
 */
namespace PortalServiceModel.Classes
{
    public enum UserType
    {
        Admin,

        Firm,

        User
    }
}
