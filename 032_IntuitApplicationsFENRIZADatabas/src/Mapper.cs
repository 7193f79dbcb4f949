/*
 * Provides one shared AutoMapper instance for converting between SQLite entity models and their
 * DTOs. The static constructor builds the configuration once, the first time the class is used.
 * Every static Map overload forwards to that mapper through GetMapper, so callers never create or
 * configure mappers themselves. Each entity/DTO pair is registered in both directions, and two
 * extra DTO-to-DTO maps let the IND and PAR return DTOs convert to and from the shared
 * TaxReturnDto.
 */
using System;
using AutoMapper;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.AppointmentDB;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models.AppointmentDB;

namespace Intuit.Applications.FENRIZA.DatabaseService
{
    public class Mapper
    {
        /// <summary>
        /// Set once by the static constructor and only read afterwards; every Map call shares this
        /// instance.
        /// </summary>
        private static IMapper _mapper;

        /// <summary>
        /// The runtime runs a static constructor once, before the first member access, so the
        /// configuration is built a single time. If building it throws, the type becomes unusable
        /// and later calls raise TypeInitializationException.
        /// </summary>
        static Mapper()
        {
            // MemberList.None turns off the unmapped-member check, so an entity and its DTO may
            // differ in properties without configuration validation complaining. ReverseMap adds
            // the DTO-to-entity direction, so each line yields two maps.
            _mapper = new MapperConfiguration(cfg =>
            {
                // Appointment DB
                cfg.CreateMap<DataLayer.SqliteEntities.Models.AppointmentDB.Appointment, AppointmentDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.AppointmentDB.AppointmentDetail, AppointmentDetailDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.AppointmentDB.RecurringDetail, RecurringDetailDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.AppointmentDB.ToDo, ToDoDto>(MemberList.None).ReverseMap();

                // Core
                cfg.CreateMap<DataLayer.SqliteEntities.Models.Person, PersonDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.PPRAccessCodeTransaction, PPRAccessCodeTransactionDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.PPRAccessCodeLookup, PPRAccessCodeLookupDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.FormApplLookup, FormApplLookupDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.FormApplTransaction, FormApplTransactionDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.TaxDataLookup, TaxDataLookupDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.TaxDataTransaction, TaxDataTransactionDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.CategoryLookup, CategoryLookupDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.Contact, ContactDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.ModuleLookup, ModuleLookupDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.AppExpData, AppExpDataDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.FilingStatusLookup, FilingStatusLookupDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.ReturnStatusTransaction, ReturnStatusTransactionDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.TaxReturn, TaxReturnDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.INDTaxReturn, INDTaxReturnDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.PARTaxReturn, PARTaxReturnDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.Organisation, OrganisationDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.SubClient, SubClientDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.TaxLawLookup, TaxLawLookupDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.TaxLawTransaction, TaxLawTransactionDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<DataLayer.SqliteEntities.Models.StatusTransaction, StatusTransactionDto>(MemberList.None).ReverseMap();

                // These two maps convert between DTO types rather than from entities. For example,
                // an INDTaxReturnDto can be mapped to a TaxReturnDto, copying the matching
                // properties, and back again.
                cfg.CreateMap<INDTaxReturnDto, TaxReturnDto>(MemberList.None).ReverseMap();
                cfg.CreateMap<PARTaxReturnDto, TaxReturnDto>(MemberList.None).ReverseMap();
            }).CreateMapper();
        }

        private static IMapper GetMapper()
        {
            return _mapper;
        }

        /// <summary>
        /// Picks the map from the runtime type of source. A type pair not configured above makes
        /// AutoMapper throw at call time.
        /// </summary>
        public static TDestination Map<TDestination>(object source) where TDestination : class
        {
            return GetMapper().Map<TDestination>(source);
        }

        public static TDestination Map<TSource, TDestination>(TSource source) where TDestination : class
        {
            return GetMapper().Map<TSource, TDestination>(source);
        }

        /// <summary>
        /// Copies source into the existing destination object instead of creating a new one, and
        /// returns that same destination.
        /// </summary>
        public static TDestination Map<TSource, TDestination>(TSource source, TDestination destination) where TSource : class where TDestination : class
        {
            return GetMapper().Map<TSource, TDestination>(source, destination);
        }

        /// <summary>
        /// For callers that know the types only at runtime; the result is typed object and must be
        /// cast.
        /// </summary>
        public static object Map(object source, Type sourceType, Type destinationType)
        {
            return GetMapper().Map(source, sourceType, destinationType);
        }

        public static object Map(object source, object destination, Type sourceType, Type destinationType)
        {
            return GetMapper().Map(source, destination, sourceType, destinationType);
        }
    }
}
