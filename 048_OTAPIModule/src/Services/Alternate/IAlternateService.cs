/*
 * Declares alternate-contact operations: a list for a request context, and create, update and
 * delete by Guid external id. It also declares two lookups that take the caller's
 * IAlternateRepository and return LinqLayer.AltContact rows, one by external id and one by begin
 * and end time and company id.
 */
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using System;
using System.Collections.Generic;

namespace OTAPI.Module.Services.Alternate
{
  public interface IAlternateService
  {
    IList<AltContactModel> GetAltContacts(Nancy.NancyContext context);

    AltContactModel CreateAlternate(AltContactModel altContact);

    void UpdateAltContact(Guid altContactExtId, AltContactModel altContactDetails);

    void DeleteAltContact(Guid altContactExtId);

    LinqLayer.AltContact GetAltContactFromRepository(IAlternateRepository alternateRepository, Guid altContactExtId);

    IList<LinqLayer.AltContact> GetDeltaAlternatesFromRepository(IAlternateRepository contactRepository, DateTime deltaBeginTime, DateTime deltaEndtTime, int companyId);
  }
}
