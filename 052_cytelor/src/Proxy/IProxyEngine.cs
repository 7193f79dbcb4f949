using System;

namespace cytelor.Proxy
{
    /// <summary>
    /// A proxy engine similar to unity, only this is just for proxies.
    /// Provides inversion of control to proxies.
    /// </summary>
    public interface IProxyEngine
    {
        /// <summary>
        /// Create a proxy of type T, controlling the instance target with the proxy class T.
        /// </summary>
        /// <typeparam name="T">Proxy object to create and arrange to the target.</typeparam>
        /// <param name="target">The entity to host with the proxy; the target entity will be accessible through proxy.</param>
        /// <returns>Returns a proxy instance of type T hosting target.</returns>
        T Create<T>(Object target) where T : class;
    }
}
