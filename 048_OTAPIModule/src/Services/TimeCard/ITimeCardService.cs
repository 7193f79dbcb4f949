/*
 * Declares time card operations keyed by integer id: list for a request context, a repository
 * lookup by time window and company id, create, update and delete. It also declares a
 * TimeCardModel-in, TimeCardModel-out call that takes no request context.
 */
using System.Collections.Generic;
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.TimeCard;
using Nancy;
using System;

namespace OTAPI.Module.Services.TimeCard
{
  public interface ITimeCardService
  {
    IList<TimeCardModel> GetTimeCards(NancyContext context);

    IList<LinqLayer.TimeCard> GetDeltaTimeCardsFromRepository(ITimeCardRepository timeCardRepository, DateTime deltaBeginTime, DateTime deltaEndtTime, int companyId);

    void UpdateTimeCard(int timeCardId, TimeCardModel timeCardDetails);

    TimeCardModel CreateTimeCard(TimeCardModel timeCardDetails);

    void DeleteTimeCard(int dependentId);

    TimeCardModel IncludeAdditionalPropertiesForTimeCard(TimeCardModel timeCard);
  }
}
