using System;
using System.Collections.Generic;
using System.Data.Linq;
using System.Linq;
using AutoMapper;
using Common.Logging;
using AlneBex.DAL.Optimizations;
using AlneBex.DAL.Repositories;
using AlroLor.Module.Models;
using LinqLayer;

namespace AlroLor.Module.Services
{
    public interface IContactService
    {
        List<OTContactModel> GetContacts(Func<Contact, bool> predicate = null);
        OTContactModel GetContact(Func<Contact, bool> predicate);
        LinqLayer.Contact GetContactFromRepository(Func<Contact, bool> predicate);
        int CreateContact();
        void UpdateContact(EWSContactModel ewsContactDetails, Binary ewsContactPicture);
        void DeleteContact(int contactID);
    }
}
