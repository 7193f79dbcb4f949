/*
 * Declares one entry point returning a DeltaModel for one DeltaEntityType between two dates, given
 * the request context.
 */
using Nancy;
using AlneBex.ServiceModel.Enums;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Delta;
using System;

namespace OTAPI.Module.Services.Contact
{
  public interface IDeltaService
  {
    DeltaModel GetDeltaForEntityType(DeltaEntityType deltaEntityType, DateTime beginDate, DateTime endDate, NancyContext context);
  }
}
