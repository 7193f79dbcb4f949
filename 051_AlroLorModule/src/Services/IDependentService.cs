using AutoMapper;
using Common.Logging;
using AlneBex.DAL.Optimizations;
using AlneBex.DAL.Repositories;
using LinqLayer;
using AlneBex.DMS;
using AlroLor.Module.Models;
using System;
using System.Collections.Generic;
using System.Linq;

namespace AlroLor.Module.Services
{
    public interface IDependentService
    {
        List<DependentModel> GetDependentContacts(Func<ContactDependant, bool> predicate = null);
        DependentModel GetDependentContact(Func<ContactDependant, bool> predicate);
        void UpdateDependentContact(int dependentID, EWSContactModel contactDetails);
        void DeleteDependentContact(int dependentContactID);
    }
}
