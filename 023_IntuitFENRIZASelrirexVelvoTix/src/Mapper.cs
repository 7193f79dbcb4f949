using AutoMapper;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.AppointmentDB;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.AppointmentDB;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;
using System;

namespace Intuit.FENRIZA.Selrirex.VelvoTix
{
    /// <summary>
    /// This class implements the AutoMapper singleton.  This is a thread-safe Mapper (IMapper) for data objects.
    /// </summary>
    public class Mapper
    {
        /// <summary>
        /// Built once per AppDomain by the static constructor; an invalid map configuration
        /// surfaces as a TypeInitializationException on first use of Mapper.
        /// </summary>
        static Mapper()
        {
            _mapper = new MapperConfiguration(cfg =>
            {
                cfg.CreateMap<IToDo, ToDoDto>(MemberList.Destination).ReverseMap();
                cfg.CreateMap<IToDo, ToDo>(MemberList.Destination).ReverseMap();

                // ReverseMap adds the Dto-to-interface direction, so each line registers a mapping
                // both ways.
                cfg.CreateMap<IAppointment, AppointmentDto>(MemberList.Destination).ReverseMap();
                cfg.CreateMap<IAppointment, AppointmentDetailDto>(MemberList.Destination).ReverseMap();

                cfg.CreateMap<IRecurringDetail, RecurringDetail>(MemberList.Destination).ReverseMap();
                cfg.CreateMap<IRecurringDetail, RecurringDetailDto>(MemberList.Destination).ReverseMap();

                cfg.CreateMap<IAppointmentCache, AppointmentCacheDto>(MemberList.Destination).ReverseMap();

                // Tax-law rules map to TaxLawLookupDto in both directions with the same
                // destination-member validation.
                cfg.CreateMap<ITaxLawRule, TaxLawLookupDto>(MemberList.Destination).ReverseMap();
            }).CreateMapper();
        }

        private static IMapper _mapper; // This reference to the main Mapper object is shared across all DataLayer objects

        // GetMapper - Thread-safe - Not Used outside this class - retained in case Mapper needs to be accessed directly.
        private static IMapper GetMapper()
        {
            return _mapper;
        }

        /// <summary>
        /// Generic Map method.
        /// </summary>
        /// <typeparam name="TDestination">Destination type to cast to.</typeparam>
        /// <param name="source">Source object to map from.</param>
        /// <returns>Destination object.</returns>
        public static TDestination Map<TDestination>(object source) where TDestination : class
        {
            // Only mappings registered in the static constructor are available; any other type
            // pair throws at call time.
            return GetMapper().Map<TDestination>(source);
        }

        /// <summary>
        /// Generic Map method.
        /// </summary>
        /// <typeparam name="TSource">Source type.</typeparam>
        /// <typeparam name="TDestination">Destination type cast to.</typeparam>
        /// <param name="source">Source object.</param>
        /// <returns>Destination object.</returns>
        public static TDestination Map<TSource, TDestination>(TSource source) where TDestination : class
        {
            return GetMapper().Map<TSource, TDestination>(source);
        }

        /// <summary>
        /// Generic Map method.
        /// </summary>
        /// <typeparam name="TSource">Source type from.</typeparam>
        /// <typeparam name="TDestination">Destination type to.</typeparam>
        /// <param name="source">Source object.</param>
        /// <param name="destination">Destination object.</param>
        /// <returns>Destination object.</returns>
        public static TDestination Map<TSource, TDestination>(TSource source, TDestination destination) where TSource : class where TDestination : class
        {
            // Maps onto the supplied destination instance and returns it, so existing objects can
            // be updated in place.
            return GetMapper().Map<TSource, TDestination>(source, destination);
        }

        /// <summary>
        /// Generic Map method.
        /// </summary>
        /// <param name="source">Source object.</param>
        /// <param name="sourceType">Source object's type.</param>
        /// <param name="destinationType">Destination object's type.</param>
        /// <returns>Destination object.</returns>
        public static object Map(object source, Type sourceType, Type destinationType)
        {
            return GetMapper().Map(source, sourceType, destinationType);
        }

        /// <summary>
        /// Generic Map method.
        /// </summary>
        /// <param name="source">Source object.</param>
        /// <param name="destination">Destination object.</param>
        /// <param name="sourceType">Source object's type.</param>
        /// <param name="destinationType">Destination object's type.</param>
        /// <returns>Destination object.</returns>
        public static object Map(object source, object destination, Type sourceType, Type destinationType)
        {
            // Untyped overload for callers that know the types only at run time; the same
            // registered maps apply.
            return GetMapper().Map(source, destination, sourceType, destinationType);
        }
    }
}
