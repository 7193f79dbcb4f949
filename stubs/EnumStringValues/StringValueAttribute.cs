// Stand-in for the EnumStringValues package (not served): [StringValue] on enum members and
// GetStringValue(), which reads it back.
using System;

namespace EnumStringValues
{
    [AttributeUsage(AttributeTargets.Field, AllowMultiple = true)]
    public class StringValueAttribute : Attribute
    {
        public StringValueAttribute(string value) { Value = value; }

        public string Value { get; }
    }

    public static class EnumExtensions
    {
        /// <summary>The first [StringValue] of the member, or its name when it has none.</summary>
        public static string GetStringValue(this Enum value)
        {
            var field = value.GetType().GetField(value.ToString());
            var attributes = field == null ? new StringValueAttribute[0] : (StringValueAttribute[])field.GetCustomAttributes(typeof(StringValueAttribute), false);
            return attributes.Length > 0 ? attributes[0].Value : value.ToString();
        }
    }
}
