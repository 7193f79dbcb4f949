/*
 * Registers one shared IMappingService built from every AutoMapper Profile type found in the
 * assemblies given to the constructor. Each profile is resolved from the kernel and gets its own
 * ConfigurationStore and MappingEngine, so the service holds one engine per profile rather than
 * one combined configuration.
 */
using AutoMapper;
using AutoMapper.Mappers;
using Ninject;
using Ninject.Modules;
using cytelor.ObjectMapping;
using System.Linq;
using System.Reflection;

namespace cytelor.Composition
{
    public class MappingModule : NinjectModule
    {
        private readonly Assembly[] assemblies;

        /// <summary>
        /// With no assemblies passed, the scan finds nothing and the service is built with an empty
        /// engine list.
        /// </summary>
        public MappingModule(params Assembly[] assemblies)
        {
            this.assemblies = assemblies;
        }

        public override void Load()
        {            
            Rebind<IMappingService>()
                .ToMethod<MappingService>(context => {
                    var profileType = typeof(Profile);
                    var profiles = this.assemblies.SelectMany(x => { return x.GetTypes(); })
                                                  .Where(x => profileType.IsAssignableFrom(x))
                                                  .Select(x => this.Kernel.Get(x) as Profile)
                                                  .Select(x => {                                                            
                                                            var configStore = new ConfigurationStore(new TypeMapFactory(), MapperRegistry.Mappers);
                                                            configStore.AddProfile(x);

                                                            return new MappingEngine(configStore) as IMappingEngine;
                                                  })
                                                  .ToList();

                    return new MappingService(profiles);
                })
                .InSingletonScope();                                                                      
        }
    }
}
