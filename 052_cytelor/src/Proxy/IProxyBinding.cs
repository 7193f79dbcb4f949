namespace cytelor.Proxy
{
    /// <summary>
    /// Pairs a data model entity with the interface its proxies expose (see IProxyBindingOptions).
    /// </summary>
    public interface IProxyBinding<TEntity, TProxy>
    {
    }
}
