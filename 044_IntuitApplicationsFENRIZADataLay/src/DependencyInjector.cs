/*
 * Wraps one process-wide Unity container behind static methods. Callers map an implementation T to
 * an interface I, either built anew on each Resolve or shared as one singleton. They can also fix
 * constructor arguments or hand over a ready instance, and later call Resolve<T>. A mapping must
 * be registered before the Resolve that needs it.
 */
using System;
using Unity;
using Unity.Injection;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    public static class DependencyInjector
    {
        private static readonly UnityContainer _unityContainer = new UnityContainer();

        public static void Register<I, T>(bool isSingleton = false) where T : I
        {
            if (!isSingleton)
            {
                _unityContainer.RegisterType<I, T>();
            }
            else
            {
                _unityContainer.RegisterSingleton<I, T>();
            }
        }

        /// <summary>
        /// Unity uses the constructor of T whose parameters match these arguments, and reuses the
        /// same argument values on every build.
        /// </summary>
        public static void RegisterWithConstructorInjection<I, T>(bool isSingleton = false, params object[] arguments) where T : I
        {
            if (!isSingleton)
            {
                _unityContainer.RegisterType<I, T>(new InjectionConstructor(arguments));
            }
            else
            {
                _unityContainer.RegisterSingleton<I, T>(new InjectionConstructor(arguments));
            }
        }

        public static void Register(Type I, Type T, bool isSingleton = false)
        {
            if (!isSingleton)
            {
                _unityContainer.RegisterType(I, T);
            }
            else
            {
                _unityContainer.RegisterSingleton(I, T);
            }
        }

        public static void RegisterInstance<T>(T instance)
        {
            _unityContainer.RegisterInstance<T>(instance);
        }

        public static T Resolve<T>()
        {
            return _unityContainer.Resolve<T>();
        }
    }
}
