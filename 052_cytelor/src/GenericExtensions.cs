/*
 * Replaces a null or DBNull.Value with the given substitute, so a database field holding DBNull
 * returns the substitute.
 */
using System;

namespace cytelor
{
    public static class GenericExtensions
    {
        public static T IfNull<T>(this T value, T substitute)
        {
            if (value == null || value.Equals(DBNull.Value))
                return substitute;
            return value;
        }
    }
}
