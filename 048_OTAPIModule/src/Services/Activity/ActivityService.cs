/*
 * Loads current events for the activity endpoint. Each call opens a repository from the factory,
 * queries tblCurrentEvents shaped by the request context and the optimization profile, and maps
 * the rows to ActivityModel. The profile is set up once per service instance, in the constructor.
 */
using System;
using System.Collections.Generic;
using System.Linq.Expressions;
using AutoMapper;
using LinqLayer;
using Nancy;
using AlneBex.DAL.Optimizations;
using AlneBex.DAL.Repositories;
using AlneBex.Client.OData;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Activity;

namespace OTAPI.Module.Services.Activity
{
    // Custom service for handling Activity in the Nancy OTAPI Module
    public class ActivityService : IActivityService
    {
        private readonly Func<IActivityRepository> _activityRepositoryFactory; //We want repository to be tied to IDbContext dependency
        private readonly IMappingEngine _mapper;
        private IOptimizationProfile _optimization;

        public ActivityService(IMappingEngine mapper, Func<IActivityRepository> activityRepositoryFactory, IOptimizationProfile optimization)
        {
            _mapper = mapper;
            _activityRepositoryFactory = activityRepositoryFactory;
            _optimization = optimization;
            // Hands the profile six tblCurrentEvent columns before the profile is passed to
            // repo.Get below.
            _optimization.Optimize<tblCurrentEvent>(
                x=>x.fldEventID,
                x=>x.fldEventTypeID,
                x=>x.fldCompanyName,
                x=>x.fldActivityListDate,
                x=>x.fldPriority,
                x=>x.fldBudgetHours);
        }

        public IList<ActivityModel> GetActivities(NancyContext context)
        {
            using (var repo = _activityRepositoryFactory())
            {
                // Mapping runs inside the using block, so the rows are read before the repository
                // is disposed.
                return _mapper.Map<IList<ActivityModel>>(repo.Get(x => x.tblCurrentEvents, query => query.ApplyQuery(context), _optimization));
            }
        }
    }
}
