/*
 * A Castle DynamicProxy interceptor that forwards calls made on a proxy interface to a target
 * object matched by member shape rather than by type. Property accessors go first to an
 * IProxyProperty from the optional configuration. Without one, they go to a target property with
 * the same name and type. Other calls go to a target method with the same name, return type,
 * generic arity and parameter types. Each lookup is cached in its own dictionary, misses are
 * cached as null, and an unmatched call does nothing and leaves ReturnValue unset.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Collections.Generic;

namespace cytelor.Proxy {
    public class DuckTypeInterceptor : Castle.DynamicProxy.IInterceptor {
        /// <summary>
        /// The object that receives forwarded calls. Its runtime type, captured once, is the type
        /// searched for matching members.
        /// </summary>
        private readonly object target;
        private readonly Type targetType;
        private readonly Dictionary<MethodInfo, PropertyInfo> accessorMap;
        private readonly Dictionary<PropertyInfo, PropertyInfo> propertyMap;
        private readonly Dictionary<MethodInfo, MethodInfo> methodMap;
        private readonly IProxyConfiguration configuration;

        public DuckTypeInterceptor(object target)
            : this(target, null) {
        }

        public DuckTypeInterceptor(object target, IProxyConfiguration configuration) {
            if (target == null) throw new ArgumentNullException("target");

            this.target = target;
            this.configuration = configuration;
            this.targetType = target.GetType();
            this.accessorMap = new Dictionary<MethodInfo, PropertyInfo>();
            this.propertyMap = new Dictionary<PropertyInfo, PropertyInfo>();
            this.methodMap = new Dictionary<MethodInfo, MethodInfo>();
        }

        #region IInterceptor Members
        public void Intercept(Castle.DynamicProxy.IInvocation invocation) {
            // Non-null only when the invoked method is a public getter or setter of a property on
            // its declaring type.
            PropertyInfo proxyPropery = GetProperty(invocation.Method);
            if (proxyPropery != null) {
                IProxyProperty proxyPropertyConfiguration = this.configuration != null ? this.configuration.GetProxy(proxyPropery) : null;
                if (proxyPropertyConfiguration != null) {
                    // A void return marks a setter, and argument 0 carries the assigned value.
                    if (invocation.Method.ReturnType == typeof(void)) {
                        proxyPropertyConfiguration.SetValue(target, invocation.GetArgumentValue(0));
                    } else {
                        invocation.ReturnValue = proxyPropertyConfiguration.GetValue(target);
                    }
                } else {
                    PropertyInfo targetProperty = GetTargetProperty(proxyPropery);
                    if (targetProperty != null) {
                        if (invocation.Method.ReturnType == typeof(void)) {
                            targetProperty.SetValue(target, invocation.GetArgumentValue(0), null);
                        } else {
                            invocation.ReturnValue = targetProperty.GetValue(target, null);
                        }
                    }
                }
            } else {
                MethodInfo targetMethod = GetTargetMethod(invocation.Method);
                if (targetMethod != null) {
                    // Closes the matched generic method with this call's type arguments before
                    // invoking it.
                    if (invocation.GenericArguments != null && invocation.GenericArguments.Length > 0) {
                        targetMethod = targetMethod.MakeGenericMethod(invocation.GenericArguments);
                    }

                    // MethodInfo.Invoke wraps exceptions thrown by the target in
                    // TargetInvocationException.
                    invocation.ReturnValue = targetMethod.Invoke(target, invocation.Arguments);
                }
            }
        }
        #endregion

        #region Resolve Target
        private PropertyInfo GetProperty(MethodInfo accessor) {
            // Locking each dictionary while it is checked and filled lets calls on several threads
            // share one interceptor.
            lock (accessorMap) {
                if (accessorMap.ContainsKey(accessor) == false) {
                    if (accessor.ReturnType == typeof(void)) {
                        // The parameterless GetSetMethod and GetGetMethod return only public
                        // accessors, so any other accessor maps to null.
                        accessorMap.Add(accessor, accessor.DeclaringType.GetProperties().FirstOrDefault(x => x.GetSetMethod() == accessor));
                    } else {
                        accessorMap.Add(accessor, accessor.DeclaringType.GetProperties().FirstOrDefault(x => x.GetGetMethod() == accessor));
                    }
                }

                return accessorMap[accessor];
            }
        }

        private PropertyInfo GetTargetProperty(PropertyInfo proxyProperty) {
            lock (propertyMap) {
                if (propertyMap.ContainsKey(proxyProperty) == false) {
                    // Name and property type must match exactly, so a target property of a derived
                    // or convertible type is not used; when several match, the first one returned
                    // wins.
                    propertyMap.Add(proxyProperty, targetType.GetProperties().FirstOrDefault(x => x.Name == proxyProperty.Name && x.PropertyType == proxyProperty.PropertyType));
                }

                return propertyMap[proxyProperty];
            }
        }

        private MethodInfo GetTargetMethod(MethodInfo proxyMethod) {
            lock (methodMap) {
                if (methodMap.ContainsKey(proxyMethod) == false) {
                    // Only public methods of the target type are searched. Return and parameter
                    // types must match exactly and in order, and the first match found is the one
                    // kept.
                    methodMap.Add(
                        proxyMethod,
                        targetType.GetMethods().FirstOrDefault(
                            x =>
                            x.Name == proxyMethod.Name
                            && x.ReturnType == proxyMethod.ReturnType
                            && x.GetGenericArguments().Length == proxyMethod.GetGenericArguments().Length
                            && x.GetParameters().Select(y => y.ParameterType).SequenceEqual(proxyMethod.GetParameters().Select(y => y.ParameterType))));
                }

                return methodMap[proxyMethod];
            }
        }
        #endregion
    }
}
