/*
 * Runs a delegate inside a given AppDomain and brings its return value back through that domain's
 * data slots. RunInAppDomain creates an AppDomainDelegateWrapper in the target domain, gets a
 * proxy to it, and calls Invoke through that proxy, so the delegate runs there. Invoke stores the
 * result under the "result" key with SetData. The generic overload then reads it back with GetData
 * and casts it to T.
 */
using System;
using System.Runtime.Remoting;

namespace cytelor
{
    [Serializable]
    public class AppDomainDelegateWrapper : MarshalByRefObject
    {
        public readonly AppDomain _domain;
        readonly Delegate _delegate;

        public AppDomainDelegateWrapper(AppDomain domain, Delegate func)
        {
            _domain = domain;
            _delegate = func;
        }

        public void Invoke()
        {
            // DynamicInvoke is called with no arguments, so only parameterless delegates fit here.
            _domain.SetData("result", _delegate.DynamicInvoke());
        }

        public void Invoke(Delegate func)
        {
            _domain.SetData("result", func.DynamicInvoke());
        }
    }

    public static class AppdomainExtensions
    {
        public static T RunInAppDomain<T>(this AppDomain domain, Func<T> func)
        {
            try
            {
                var wrapper = (AppDomainDelegateWrapper)domain.CreateInstanceAndUnwrap(typeof(AppDomainDelegateWrapper).Assembly.FullName, typeof(AppDomainDelegateWrapper).FullName, false, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, null, new object[] { domain, func }, null, null);
                wrapper.Invoke();
                // The cast throws if the stored value is not a T, and a null result cast to a
                // value type T also throws.
                return (T)domain.GetData("result");
            }
            finally
            {
            }
        }

        public static void RunInAppDomain(this AppDomain domain, Action func)
        {
            // The action itself goes to the target domain: a wrapping lambda would capture it in
            // a closure that cannot be serialized there.
            var wrapper = (AppDomainDelegateWrapper)domain.CreateInstanceAndUnwrap(typeof(AppDomainDelegateWrapper).Assembly.FullName, typeof(AppDomainDelegateWrapper).FullName, false, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, null, new object[] { domain, func }, null, null);
            wrapper.Invoke();
        }
    }
}
