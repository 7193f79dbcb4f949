using System.Linq;

namespace PortalServiceModel.StaticClasses
{
    public static class PasswordValidator
    {
        /// <summary>
        /// At least eight characters, with at least one number and one upper case letter.
        /// </summary>
        public static bool Validate(string password)
        {
            return password != null && password.Length >= 8 && password.Any(char.IsDigit) && password.Any(char.IsUpper);
        }
    }
}
