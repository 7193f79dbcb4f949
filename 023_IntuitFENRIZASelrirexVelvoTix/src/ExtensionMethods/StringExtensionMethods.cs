using System;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.ExtensionMethods
{
    public static class StringExtensionMethods
    {
        private const string True = "1";
        private const string False = "0";

        // Converts 'true' string value to "1" and any other value to "0"
        // Need this method as bool? have value null, but
        // in many occations bool value should not be null
        // bool value should be either "1" (for true) or "0" (for false or)

        public static string ToBooleanString(this string str)
        {
            // Blank input gives "0", never null.
            if (string.IsNullOrWhiteSpace(str))
                return False;

            // Only "true" in any case gives "1". Even "1" gives "0".
            return str.Equals("true", StringComparison.OrdinalIgnoreCase) ? True : False;
        }

        // Converts the string to an 32 bits integer value

        public static Int32 ToInt32(this string str)
        {
            // A null string gives 0, and text that is not numeric throws.
            return Convert.ToInt32(str);
        }

        // Converts the string to a double value

        public static Double ToDouble(this string str)
        {
            // Parses with the current culture, so the decimal separator depends on the machine.
            return Convert.ToDouble(str);
        }
    }
}
