/*
 * Checks that a phone number is digits with an optional leading plus.
 */
using System.Text.RegularExpressions;

namespace PortalServiceModel.StaticClasses
{
    public static class PhoneValidator
    {
        /// <summary>
        /// Matches "+15551234" and "5551234"; rejects "", a lone "+", and spaces or dashes as in
        /// "555-1234".
        /// </summary>
        const string REGEX = @"^\+{0,1}[0-9]+$";
        public const string MSG = "Phone number can start with + and can contains only numbers";

        public static bool Validate(string phone)
        {
            Regex regex = new Regex(REGEX);
            // Null returns false before the regex is run.
            return phone != null && regex.IsMatch(phone);
        }

    }
}
