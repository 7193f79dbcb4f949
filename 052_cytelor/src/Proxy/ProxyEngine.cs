/*
 * Creates interface proxies that have no real implementation; every call on a proxy goes to a
 * DuckTypeInterceptor holding the given target and its matching configuration.
 */
using Castle.DynamicProxy;
using System;
using System.Collections.Generic;
using System.Linq;

namespace cytelor.Proxy
{
	public class ProxyEngine : IProxyEngine
	{
		private readonly ProxyGenerator generator;
		private readonly IEnumerable<IProxyConfiguration> configurations;

		/// <summary>
		/// With no configurations, every proxy gets a null configuration.
		/// </summary>
		public ProxyEngine(ProxyGenerator generator)
			: this( generator, Enumerable.Empty<IProxyConfiguration>( ) )
		{ }

		public ProxyEngine(ProxyGenerator generator, IEnumerable<IProxyConfiguration> configurations)
		{
			this.generator = generator;
			this.configurations = configurations;
		}

		public T Create<T>(object target) where T : class
		{
			if ( target == null ) throw new ArgumentNullException( "target" );

			Type proxyType = typeof( T );
			Type targetType = target.GetType( );

			// Configurations are matched on exact types, so a subclass of a configured target
			// finds none and null is passed to the interceptor. When several match, the first in
			// enumeration order wins.
			return this.generator.CreateInterfaceProxyWithoutTarget<T>(
				new DuckTypeInterceptor(
					target,
					this.configurations.FirstOrDefault( x => x.ProxyType == proxyType && x.TargetType == targetType )
				)
			);
		}
	}
}
