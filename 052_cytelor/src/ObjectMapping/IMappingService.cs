using AutoMapper;
using System;

namespace cytelor.ObjectMapping
{
    /// <summary>
    /// Provides wrapped Object Mapper services.
    /// Makes it easier to create OTP adapter objects.
    /// </summary>
    public interface IMappingService
    {
        TDestination Map<TDestination>(Object source);
        /// <summary>
        /// Writes into the existing destination object and returns it.
        /// </summary>
        TDestination Map<TSource, TDestination>(TSource source, TDestination destination);
        /// <summary>
        /// opts can pass per-call items, such as the Merge key.
        /// </summary>
        TDestination Map<TSource, TDestination>(TSource source, TDestination destination, Action<IMappingOperationOptions> opts);

        IMappingEngine GetEngine<TSource, TDestination>();

    }

    static public class ObjectMappingOptions
    {
        /// <summary>
        /// Key for a mapping option that merges into an existing object.
        /// </summary>
        public const string Merge = "merge";
    }
}
