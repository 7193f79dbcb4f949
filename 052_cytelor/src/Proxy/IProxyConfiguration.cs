using System;
using System.Reflection;

namespace cytelor.Proxy
{
    /// <summary>
    /// Proxy binding start class. Very simple.
    /// </summary>
    public interface IProxyConfiguration
    {
        /// <summary>
        /// Gets the proxy type.
        /// </summary>
        Type ProxyType { get; }

        /// <summary>
        /// Gets the target type.
        /// </summary>
        Type TargetType { get; }

        /// <summary>
        /// Gets a proxy property by its property information.
        /// </summary>
        IProxyProperty GetProxy(PropertyInfo proxyProperty);
    }
}
