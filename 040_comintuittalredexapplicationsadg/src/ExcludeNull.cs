/*
 * Class marker, inherited by subclasses; it carries no data, only its presence.
 */
using System;

namespace com.intuit.talredex.applications.adg.RESTGateway
{
    [AttributeUsage(AttributeTargets.Class, Inherited = true)]
    public sealed class ExcludeNull : Attribute
    {

    }
}
