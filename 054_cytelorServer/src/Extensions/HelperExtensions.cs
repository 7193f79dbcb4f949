/*
 * Extension methods that convert any object to a number, boolean or string, with `Convert` doing
 * the number and boolean work.
 */
using System;

namespace cytelor.Server.Extensions
{
    public static class HelperExtensions
    {
        public static double AsDouble(this object obj)
        {
            return Convert.ToDouble(obj);
        }
        public static Int32 AsInteger(this object obj)
        {
            return Convert.ToInt32(obj);
        }
        public static bool AsBoolean(this object obj)
        {
            return Convert.ToBoolean(obj);
        }
        public static string AsString(this object obj)
        {
            // Casts rather than converts, so any non-string value, such as a boxed 5, gives null
            // instead of "5".
            return obj as string;
        }
    }
}
