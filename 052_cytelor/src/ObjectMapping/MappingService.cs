/*
 * Routes each mapping call to the first AutoMapper engine in a supplied list whose configuration
 * holds a type map for the source and destination pair. Every Map overload rejects null arguments,
 * picks an engine through GetEngine, and hands the call to that engine's matching Map. If no
 * engine knows the pair, InvalidOperationException names both types. List order decides which
 * engine wins when several map the same pair.
 */
using System;
using AutoMapper;
using System.Linq;
using Ninject;
using System.Collections.Generic;

namespace cytelor.ObjectMapping {
    public class MappingService : IMappingService {
        private IList<IMappingEngine> engines;
        private IKernel kernel;

        public MappingService(IList<IMappingEngine> engines) {
            this.engines = engines;
        }

        public TDestination Map<TDestination>(object source) {
            if (source == null) throw new ArgumentNullException("source");
            // This overload has no source type parameter, so the lookup uses the runtime type of
            // source.
            return GetEngine(source.GetType(), typeof(TDestination)).Map<TDestination>(source);
        }

        public TDestination Map<TSource, TDestination>(TSource source, TDestination destination) {
            if (source == null) throw new ArgumentNullException("source");
            if (destination == null) throw new ArgumentNullException("destination");
            // Here the lookup uses the declared TSource, which can differ from the runtime type of
            // source.
            return GetEngine(typeof(TSource), typeof(TDestination)).Map<TSource, TDestination>(source, destination);
        }

        public TDestination Map<TSource, TDestination>(TSource source, TDestination destination, Action<IMappingOperationOptions> opts) {
            if (source == null) throw new ArgumentNullException("source");
            if (destination == null) throw new ArgumentNullException("destination");
            return GetEngine(typeof(TSource), typeof(TDestination)).Map<TSource, TDestination>(source, destination, opts);
        }

        public IMappingEngine GetEngine<TSource, TDestination>() {
            return GetEngine(typeof(TSource), typeof(TDestination));
        }

        /// <summary>
        /// Scans the engines in list order; an empty list goes straight to the exception.
        /// </summary>
        private IMappingEngine GetEngine(Type sourceType, Type destinationType) {
            foreach (IMappingEngine engine in engines) {
                if (engine.ConfigurationProvider.FindTypeMapFor(sourceType, destinationType) != null) {
                    return engine;
                }
            }

            throw new InvalidOperationException(string.Format("No mapping exists from '{0}' to '{1}'.", sourceType.GetLongName(), destinationType.GetLongName()));
        }
    }
}
