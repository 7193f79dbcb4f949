using System;
using System.ComponentModel;
using System.Linq;

namespace BribeBex.SharedInterfaces
{
    /// <summary>
    /// Helper for mapping between SDK enumeration values.
    /// </summary>
    public class Enums
    {
        /// <summary>
        /// Get the description of an enum provided either a string version of the enum value or an int value.
        /// </summary>
        /// <typeparam name="T">Enum Type</typeparam>
        /// <param name="value">Enum value.</param>
        /// <returns>Enum description or empty string.</returns>
        public static string GetEnumDescription<T>(string value)
        {
            // Matches the name ignoring case under the current culture and returns the Description
            // text, or the bare name when the member has none.
            Type type = typeof(T);
            string name = Enum.GetNames(type).Where(f => f.Equals(value, StringComparison.CurrentCultureIgnoreCase)).FirstOrDefault();
            // An unknown name gives an empty string rather than an exception.
            if (name == null)
            {
                return string.Empty;
            }
            // Name comes from Enum.GetNames, so the field always exists here.
            var field = type.GetField(name);
            var customAttributes = field.GetCustomAttributes(typeof(DescriptionAttribute), false);
            return  customAttributes.Length > 0 ? ((DescriptionAttribute)customAttributes[0]).Description : name;
        }
    }
}
