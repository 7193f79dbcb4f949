/*
 * Declares dependent operations keyed by Guid external id: list for a request context, create,
 * update and delete. It also declares LinqLayer.ContactDependant lookups through a caller-supplied
 * IDependentRepository, by external id or by time window and company id.
 */
using System.Collections.Generic;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using AlneBex.DAL.Repositories;
using Nancy;
using System;

namespace OTAPI.Module.Services.Dependent
{
  public interface IDependentService
  {
    IList<DependentModel> GetDependents(NancyContext context);

    DependentModel CreateDependent(DependentModel dependent);

    void UpdateDependent(Guid dependentExtId, DependentModel dependent);

    void DeleteDependent(Guid dependentExtId);

    LinqLayer.ContactDependant GetDependentFromRepository(IDependentRepository dependentRepository, Guid dependentExtId);

    IList<LinqLayer.ContactDependant> GetDeltaDependentsFromRepository(IDependentRepository dependentRepository, DateTime deltaBeginTime, DateTime deltaEndtTime, int companyId);
  }
}
