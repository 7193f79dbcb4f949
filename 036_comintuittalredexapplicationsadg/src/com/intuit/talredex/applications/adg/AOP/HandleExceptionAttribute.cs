/*
 * Marker attribute with no members, allowed only on methods.
 */
using System;

namespace com.intuit.talredex.applications.adg.AOP
{
    [Serializable]
    [AttributeUsage(AttributeTargets.Method)]
    public class HandleExceptionAttribute : Attribute
    {
    }
}
