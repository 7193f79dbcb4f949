/*
 * Declares work code reads: a list for a request context, and LinqLayer.WorkCode rows through a
 * caller-supplied repository for a time window. Unlike the other delta lookups here, it takes no
 * company id.
 */
using System.Collections.Generic;
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.WorkCode;
using Nancy;
using System;

namespace OTAPI.Module.Services.WorkCode
{
  public interface IWorkCodeService
  {
    IList<WorkCodeModel> GetWorkCodes(NancyContext context);

    IList<LinqLayer.WorkCode> GetDeltaWorkCodesFromRepository(IWorkCodeRepository workCodeRepository, DateTime deltaBeginDelta, DateTime deltaEndDate);

  }
}
