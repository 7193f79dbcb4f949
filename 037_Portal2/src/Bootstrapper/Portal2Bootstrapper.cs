/*
 * Builds the Ninject kernel: it loads the factory and main modules, then adds the logger and
 * AutoMapper bindings. The mapping engine is a singleton. Its configuration collects the Profile
 * subclasses found in the loaded assemblies, and each profile is resolved through the kernel so it
 * can receive injected dependencies.
 */
using AutoMapper;
using AutoMapper.Mappers;
using Ninject;
using Ninject.Extensions.Conventions;
using Ninject.Extensions.Factory;
using Ninject.Modules;
using Portal2.Composition;
using System;
using System.Linq;
using System.Reflection;

namespace Portal2.Bootstrapper
{
    public static class Portal2Bootstrapper
    {
        public static IKernel Initialize()
        {
            NinjectSettings nSettings = new NinjectSettings();
            // Automatic extension loading is off, so the factory extension's FuncModule is loaded
            // by hand below.
            nSettings.LoadExtensions = false;

            IKernel kernel = new StandardKernel(nSettings);

            kernel.Load(new FuncModule());

            MainModule module = new MainModule();
            kernel.Load(module);

            // Runs after the main module has loaded. ConfigureLogger and ConfigureMapper only
            // register bindings, and their factory lambdas run when each service is first
            // resolved.
            module.ConfigureLogger(kernel);
            ConfigureMapper(kernel);

            return kernel;
        }

        public static void ConfigureMapper(IKernel kernel)
        {
            // The configuration is built when IMappingEngine is first resolved, not here. Only
            // assemblies loaded by then are scanned, and singleton scope keeps that one engine.
            kernel.Bind<IMappingEngine>().ToMethod(ctx =>
                new MappingEngine(CreateConfiguration(kernel))
            ).InSingletonScope();
        }

        private static ConfigurationStore CreateConfiguration(IKernel kernel)
        {
            var configuration = new ConfigurationStore(new TypeMapFactory(), MapperRegistry.Mappers);
            var profileType = typeof(Profile);
            foreach (var profile in AppDomain.CurrentDomain.GetAssemblies()
                                             .SelectMany(x =>
                                             {
                                                 try
                                                 {
                                                     return x.GetTypes();
                                                 }
                                                 catch (ReflectionTypeLoadException)
                                                 {
                                                     // An assembly whose types cannot all be loaded
                                                     // contributes no types, instead of aborting the
                                                     // whole scan.
                                                     return new Type[] { };
                                                 }
                                             })
                                             .Where(x => (x != typeof(object)) && profileType.IsAssignableFrom(x)))
            {

                // Skips any type whose full name contains "AutoMapper". This includes AutoMapper's
                // own Profile, which the IsAssignableFrom filter admits.
                if (!profile.FullName.Contains("AutoMapper"))
                {
                    try
                    {
                        // A profile that fails to resolve or to register is silently left out, so
                        // its maps will be missing from the engine.
                        var resolvedProfile = kernel.Get(profile);
                        configuration.AddProfile(resolvedProfile as Profile);
                    }
                    catch { }
                }
            }
            return configuration;
        }
    }
}
