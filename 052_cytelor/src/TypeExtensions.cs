/*
 * Joins a type's namespace and its simple name with a dot, so a nested type loses its declaring
 * type.
 */
using System;

namespace cytelor
{
    public static class TypeExtensions
    {
        public static string GetLongName(this Type source)
        {
            return source.Namespace + "." + source.Name;
        }
    }
}
