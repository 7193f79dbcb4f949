/*
 * Declares call operations keyed by integer id: list for a request context, create, update and
 * delete. It also declares a LinqLayer.Calls lookup through a caller-supplied ICallsRepository for
 * a time window and company id.
 */
using System.Collections.Generic;
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Call;
using Nancy;
using System;

namespace OTAPI.Module.Services.Call
{
  public interface ICallService
  {
    IList<CallModel> GetCalls(NancyContext context);

    void UpdateCall(int callId, CallModel callDetails);

    CallModel CreateCall(CallModel callDetails);

    void DeleteCall(int callId);

    IList<LinqLayer.Calls> GetDeltaCallsFromRepository(ICallsRepository callsRepository, DateTime deltaBeginDelta, DateTime deltaEndDate, int companyId);
  }
}
