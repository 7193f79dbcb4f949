/*
 * Serves three read-only lookup lists (event types, contact types and location types), each read
 * through its own repository and mapped to its API model. The constructor registers the ID and
 * text columns of the underlying value tables on the optimization profile. Every Get call receives
 * that profile along with the request's query options taken from the Nancy context. Each method
 * opens a new repository from its factory and disposes it when the call ends, so the service keeps
 * no repository between calls.
 */
using AutoMapper;
using AlneBex.DAL.Optimizations;
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Type;
using System;
using System.Collections.Generic;
using LinqLayer;
using AlneBex.DAL.Repositories.EventType;
using AlneBex.DAL.Repositories.LocationType;
using AlneBex.Client.OData;
using Nancy;

namespace OTAPI.Module.Services.Type
{
    public class TypeService : ITypeService
    {
        private readonly IMappingEngine _mapper;
        private readonly Func<IEventTypeRepository> _eventTypeRepositoryFactory;
        private readonly Func<IContactTypeRepository> _contactTypeRepositoryFactory;
        private readonly Func<ILocationTypeRepository> _locationTypeRepositoryFactory;
        private IOptimizationProfile _optimization;

        public TypeService(
            IMappingEngine mapper,
            Func<IEventTypeRepository> eventTypeRepositoryFactory,
            Func<IContactTypeRepository> contactTypeRepositoryFactory,
            Func<ILocationTypeRepository> locationTypeRepositoryFactory,
            IOptimizationProfile optimization)
        {
            _mapper = mapper;
            _eventTypeRepositoryFactory = eventTypeRepositoryFactory;
            _contactTypeRepositoryFactory = contactTypeRepositoryFactory;
            _locationTypeRepositoryFactory = locationTypeRepositoryFactory;
            _optimization = optimization;

            // Contact type, schedule color and location tables are each registered with their ID
            // column and their description column.
            _optimization.Optimize<LinqLayer.valTblContactType>(
                x => x.fldContactTypeID,
                x => x.fldContactType);

            _optimization.Optimize<LinqLayer.valTblScheduleColor>(
                x => x.fldScheduleColorID,
                x => x.fldScheduleColorDescription);

            _optimization.Optimize<LinqLayer.valTblLocation>(
                x => x.fldLocationID,
                x => x.fldLocationDesc);
        }
        public IList<EventTypeModel> GetEventTypes(NancyContext context)
        {
            using (var eventTypeRepository = _eventTypeRepositoryFactory())
            {
                // Event types are read from the schedule color table rather than from a table of
                // their own; ApplyQuery(context) lets the request's query options shape the rows
                // before they are mapped.
                var eventTypes = eventTypeRepository.Get(x => x.valTblScheduleColors, query => query.ApplyQuery(context), _optimization);
                return this._mapper.Map<IList<EventTypeModel>>(eventTypes);
            }
        }

        public IList<ContactTypeModel> GetContactTypes(NancyContext context)
        {
            using (var contactTypeRepository = _contactTypeRepositoryFactory())
            {
                // Same pattern as GetEventTypes against the contact type table, with mapping done
                // while the repository is still open.
                var eventTypes =  contactTypeRepository.Get(x => x.valTblContactTypes, query => query.ApplyQuery(context), _optimization);                
                return this._mapper.Map<IList<ContactTypeModel>>(eventTypes);
            }
        }

        public IList<LocationTypeModel> GetLocationTypes(NancyContext context)
        {
            using (var LocationTypeRepository = _locationTypeRepositoryFactory())
            {
                // Although the variable is named eventTypes, it holds location rows from
                // valTblLocations, which are mapped to LocationTypeModel.
                var eventTypes = LocationTypeRepository.Get(x => x.valTblLocations, query => query.ApplyQuery(context), _optimization);                
                return this._mapper.Map<IList<LocationTypeModel>>(eventTypes);
            }
        }
     }
}
