/*
 * Declares contact operations: lookup by Guid external id, lists of contacts, titles and images
 * for a request context, create, and update. The repository methods take an IContactRepository
 * from the caller and return LinqLayer.Contact rows by external id, by integer id, or by time
 * window and company id. No delete is declared.
 */
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using System;
using System.Collections.Generic;

namespace OTAPI.Module.Services.Contacts
{
  public interface IContactService
  {
    ContactModel GetContactByExtId(Guid contactExtId);

    IList<ContactModel> GetContacts(Nancy.NancyContext context);

    IList<ContactTitleModel> GetContactTitles(Nancy.NancyContext context);

    IList<ContactImageModel> GetContactImages(Nancy.NancyContext context);

    ContactModel CreateContact(ContactModel contact);

    void UpdateContact(Guid contactExtId, ContactModel contactDetails);

    LinqLayer.Contact GetContactFromRepositoryByExtId(IContactRepository contactRepository, Guid contactExtId);

    LinqLayer.Contact GetContactFromRepositoryById(IContactRepository contactRepository, int contactId);

    IList<LinqLayer.Contact> GetDeltaContactsFromRepository(IContactRepository contactRepository, DateTime deltaBeginTime, DateTime deltaEndtTime, int companyId);
  }
}
