/*
 * Declares the activity lookup: a list of ActivityModel for the Nancy request context.
 */
using System.Collections.Generic;
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Activity;
using Nancy;

namespace OTAPI.Module.Services.Activity
{
  public interface IActivityService
  {
    IList<ActivityModel> GetActivities(NancyContext context);
  }
}
