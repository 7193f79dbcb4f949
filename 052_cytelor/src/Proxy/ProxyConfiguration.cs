/*
 * Base class for the mapping between one proxy interface and one target type. A subclass calls Map
 * to tie each property of the proxy interface to a getter and a setter on the target. The proxy
 * machinery later finds those accessors through GetProxy.
 */
using System;
using System.Collections.Generic;
using System.Linq.Expressions;
using System.Reflection;

namespace cytelor.Proxy
{
	public abstract class ProxyConfiguration<TProxy, TTarget> : IProxyConfiguration
	{
		private readonly Dictionary<PropertyInfo, IProxyProperty> mapped;
		private readonly Type proxyType;
		private readonly Type targetType;

		public ProxyConfiguration( )
		{
			this.mapped = new Dictionary<PropertyInfo, IProxyProperty>( );
			this.proxyType = typeof( TProxy );
			this.targetType = typeof( TTarget );
		}

		Type IProxyConfiguration.ProxyType
		{
			get
			{
				return this.proxyType;
			}
		}

		Type IProxyConfiguration.TargetType
		{
			get
			{
				return this.targetType;
			}
		}

		/// <summary>
		/// Example: Map(p =&gt; p.Name, t =&gt; t.FullName, (t, v) =&gt; t.FullName = v) stores
		/// accessors that cast the untyped target and value back to TTarget and T.
		/// </summary>
		public void Map<T>(Expression<Func<TProxy, T>> member, Func<TTarget, T> getValue, Action<TTarget, T> setValue)
		{
			if ( member.Body is MemberExpression &&
				( ( MemberExpression )member.Body ).Member is PropertyInfo
			)
			{
				var property = ( PropertyInfo ) ( ( MemberExpression )member.Body ).Member;

				// The property must be declared on TProxy itself; a property inherited from a base
				// interface has a different DeclaringType and is rejected.
				if ( property.DeclaringType != this.proxyType ) throw new ArgumentException( "Property must be a member of TSource." );

				if ( this.mapped.ContainsKey( property ) ) throw new InvalidOperationException( "This property has already been mapped." );

				this.mapped.Add( property, new ProxyProperty( x => getValue( ( TTarget )x ), ( x, value ) => setValue( ( TTarget )x, ( T )value ) ) );
			}
			else throw new ArgumentException( "Member must be a property." );
		}

		IProxyProperty IProxyConfiguration.GetProxy( PropertyInfo proxyProperty )
		{
			IProxyProperty property;
			// Returns null for a property that was never mapped.
			this.mapped.TryGetValue( proxyProperty, out property );
			return property;
		}
	}
}
