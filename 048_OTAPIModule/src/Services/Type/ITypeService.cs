/*
 * Declares three reads for a request context, returning lists of event, contact and location type
 * models.
 */
using Nancy;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Type;
using System.Collections.Generic;

namespace OTAPI.Module.Services.Type
{
  public interface ITypeService
  {
    IList<EventTypeModel> GetEventTypes(NancyContext context);
    IList<ContactTypeModel> GetContactTypes(NancyContext context);
    IList<LocationTypeModel> GetLocationTypes(NancyContext context);
  }
}
