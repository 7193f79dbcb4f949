/*
 * Declares how exceptions are logged, either alone or with the method, its arguments and target
 * object, and how they are handled; LogCallStack is a read-write flag.
 */
using System;
using System.Reflection;

namespace com.intuit.talredex.applications.adg.ADGCore.Interface
{
    public interface IExceptionHandlingPolicy
    {
        void LogException(System.Exception exception);
        void LogException(MethodInfo method, object[] args, object target, System.Exception exception);
        void HandleException(MethodInfo method, object[] args, object target, System.Exception exception);
        Boolean LogCallStack { get; set; }
    }
}
