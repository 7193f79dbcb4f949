/*
 * Reads and writes one proxied property's value on a given target object.
 */
using System;

namespace cytelor.Proxy
{
    public interface IProxyProperty
    {
        Object GetValue(object target);

        void SetValue(object target, object value);
    }
}
