/*
 * Bootstraps the Nancy module on a Ninject kernel and supplies the module's bindings through a
 * NinjectModule built from Ioc.
 */
using Ninject;
using Ninject.Modules;
using Nancy.Bootstrapper;
using Nancy.TinyIoc;
using Nancy;
using Ninject.Extensions.Conventions;
using api = AlneBex.ServiceModel;
using Newtonsoft.Json;
using System.Security.Cryptography;
using AutoMapper;
using OTAPI.Module.Mappings;
using CYLALIA.API.Bootstrapper;
namespace OTAPI.Module
{
    public class Main : NinjectNancyBootstrapper
    {
        /// <summary>
        /// IOC container for the module
        /// </summary>
        protected override NinjectModule OverrideKernel => new Ioc();

        public Main()
        {
            
        }
    }
}
