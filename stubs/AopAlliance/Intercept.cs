// Stand-in for the AopAlliance assembly (not served): the advice marker and the method
// interception contract that 036's advices implement and the Spring.Aop stand-in calls.
using System.Reflection;

namespace AopAlliance.Aop
{
    /// <summary>Marker of every kind of advice.</summary>
    public interface IAdvice
    {
    }
}

namespace AopAlliance.Intercept
{
    /// <summary>One call on its way to the target: the next advice or the target runs on Proceed.</summary>
    public interface IMethodInvocation
    {
        MethodInfo Method { get; }
        object[] Arguments { get; }
        object Target { get; }
        object Proceed();
    }

    /// <summary>Advice around a method call.</summary>
    public interface IMethodInterceptor : AopAlliance.Aop.IAdvice
    {
        object Invoke(IMethodInvocation invocation);
    }
}
