using System;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.ExtensionMethods
{
    public static class IntegerExtensionMethods
    {
        // Long data type fields(bigint in database) can store max (upto 64bit) number which
        // may lead to database error when assigned to C# integer fields.

        public static Int32 ToInt32(this Int64 t)
        {
            // Convert.ToInt32 throws OverflowException outside the Int32 range instead of silently
            // truncating.
            return Convert.ToInt32(t);
        }
    }
}
