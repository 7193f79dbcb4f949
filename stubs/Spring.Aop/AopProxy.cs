// Stand-in for Spring.NET's Spring.Aop (not served). ObjectNameAutoProxyCreator, configured in the
// object definitions, wraps the objects it names in a proxy of all their interfaces (made by
// Castle DynamicProxy). Each call
// through the proxy runs, in the configured order, the advice of every advisor whose attribute
// marks the called method: method interceptors around the call, throws advices (which have an
// AfterThrowing(MethodInfo, object[], object, Exception) method) when it throws.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Runtime.ExceptionServices;
using AopAlliance.Aop;
using AopAlliance.Intercept;
using Castle.DynamicProxy;
using Spring.Aop.Framework;
using Spring.Aop.Support;
using Spring.Objects.Factory.Config;

namespace Spring.Aop
{
    /// <summary>Marker of advices called after the advised method throws.</summary>
    public interface IThrowsAdvice : IAdvice
    {
    }
}

namespace Spring.Aop.Support
{
    /// <summary>Applies Advice to the methods that carry Attribute.</summary>
    public class AttributeMatchMethodPointcutAdvisor
    {
        public IAdvice Advice { get; set; }

        public Type Attribute { get; set; }

        public bool Matches(MethodInfo method)
        {
            return method.IsDefined(Attribute, true);
        }
    }
}

namespace Spring.Aop.Framework
{
    /// <summary>Marker of proxies made here.</summary>
    public interface IAopProxy
    {
    }

    /// <summary>Runs the matching advices of a call made through the proxy.</summary>
    internal class AdvisedInterceptor : IInterceptor
    {
        private readonly IList<AttributeMatchMethodPointcutAdvisor> advisors;

        public AdvisedInterceptor(IList<AttributeMatchMethodPointcutAdvisor> advisors)
        {
            this.advisors = advisors;
        }

        public void Intercept(IInvocation invocation)
        {
            // The class's method, not the interface's: it carries the attributes.
            MethodInfo method = invocation.MethodInvocationTarget;
            var advices = advisors.Where(a => a.Matches(method)).Select(a => a.Advice).ToList();
            invocation.ReturnValue = new MethodInvocation(invocation.InvocationTarget, method, invocation.Arguments, advices).Proceed();
        }
    }

    internal class MethodInvocation : IMethodInvocation
    {
        private readonly IList<IAdvice> advices;
        private int next;

        public MethodInvocation(object target, MethodInfo method, object[] arguments, IList<IAdvice> advices)
        {
            Target = target;
            Method = method;
            Arguments = arguments;
            this.advices = advices;
        }

        public MethodInfo Method { get; private set; }
        public object[] Arguments { get; private set; }
        public object Target { get; private set; }

        public object Proceed()
        {
            if (next == advices.Count)
                return Call(Method, Target, Arguments);

            IAdvice advice = advices[next++];
            var interceptor = advice as IMethodInterceptor;
            if (interceptor != null)
                return interceptor.Invoke(this);
            try
            {
                return Proceed();
            }
            catch (Exception e)
            {
                MethodInfo afterThrowing = advice.GetType().GetMethods().FirstOrDefault(m => m.Name == "AfterThrowing"
                    && m.GetParameters().Length == 4 && m.GetParameters()[3].ParameterType.IsInstanceOfType(e));
                if (afterThrowing != null)
                    Call(afterThrowing, advice, new object[] { Method, Arguments, Target, e });
                throw;
            }
        }

        private static object Call(MethodInfo method, object target, object[] arguments)
        {
            try
            {
                return method.Invoke(target, arguments);
            }
            catch (TargetInvocationException e)
            {
                ExceptionDispatchInfo.Capture(e.InnerException).Throw();
                throw;
            }
        }
    }
}

namespace Spring.Aop.Framework.AutoProxy
{
    /// <summary>Proxies the objects whose names are listed (a trailing * matches any ending) with the advisors.</summary>
    public class ObjectNameAutoProxyCreator : IObjectPostProcessor
    {
        private static readonly ProxyGenerator generator = new ProxyGenerator();

        public IList<string> ObjectNames { get; set; }

        public IList<AttributeMatchMethodPointcutAdvisor> Advisors { get; set; }

        public object PostProcessAfterInitialization(object instance, string objectName)
        {
            bool named = objectName != null && ObjectNames.Any(n => n.EndsWith("*")
                ? objectName.StartsWith(n.TrimEnd('*'), StringComparison.Ordinal) : n == objectName);
            if (!named)
                return instance;
            Type[] interfaces = instance.GetType().GetInterfaces();
            return generator.CreateInterfaceProxyWithTarget(interfaces[0], interfaces.Skip(1).ToArray(), instance, new AdvisedInterceptor(Advisors));
        }
    }
}
