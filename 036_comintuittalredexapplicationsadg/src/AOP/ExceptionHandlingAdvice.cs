/*
 * Spring.NET throws advice that hands the failing method, its arguments, target and exception to
 * ExceptionHandlingPolicy, which logs and then rethrows or wraps the exception.
 */
using System;
using System.Reflection;
using AopAlliance.Aop;
using log4net;
using Spring.Aop;
using com.intuit.talredex.applications.adg.ADGCore.Implementation;

namespace com.intuit.talredex.applications.adg.ADGCore.AOP
{
    internal class ExceptionHandlingAdvice : IThrowsAdvice
    {
        public ExceptionHandlingPolicy ExceptionHandlingPolicy { get; set; }

        public void AfterThrowing(MethodInfo method, object[] args, object target, Exception exception)
        {
            // handle exceptions
            ExceptionHandlingPolicy.HandleException(method, args, target, exception);
        }
    }
}
