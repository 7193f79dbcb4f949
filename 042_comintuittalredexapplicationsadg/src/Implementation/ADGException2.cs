/*
 * Internal exception type that carries only a message.
 */
using System;

namespace com.intuit.talredex.applications.adg.Authentication.Implementation
{
    internal class ADGException2 : Exception
    {
        public ADGException2(string msg)
            : base(msg) { }
    }
}
