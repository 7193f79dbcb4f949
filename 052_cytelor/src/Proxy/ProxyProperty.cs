/*
 * Holds an untyped getter and setter for one proxy property and calls them on whatever target
 * object is passed in.
 */
using System;

namespace cytelor.Proxy
{
	public class ProxyProperty : IProxyProperty
	{
		private readonly Func<object, object> get;
		private readonly Action<object, object> set;

		public ProxyProperty(Func<object, object> get, Action<object, object> set)
		{
			this.get = get;
			this.set = set;
		}

		public object GetValue(object target)
		{
			return this.get(target);
		}

		public void SetValue(object target, object value)
		{
			this.set(target, value);
		}
	}
}
