using AutoMapper;
using Common.Logging;
using LinqLayer;
using AlneBex.DAL.Optimizations;
using AlneBex.DAL.Repositories;
using AlroLor.Module.Models;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Linq;
using System.Linq;

namespace AlroLor.Module.Services
{
    public interface IAlternateService
    {
        List<AlternateModel> GetAlternateContacts(Func<AltContact, bool> predicate = null);
        AlternateModel GetAlternateContact(Func<AltContact, bool> predicate);
        int CreateAlternateContact(Contact otParentContact);
        void UpdateAlternateContact(int altID, EWSContactModel contactDetails);
        void DeleteAlternateContact(int alternateContactID);
    }
}
