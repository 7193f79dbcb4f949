/*
 * Serves Contact records from tblContact rows through one ContactManager created by the injected
 * factory. Create, Delete, Get and the Save overloads all delegate to it, so that manager serves
 * every call until Dispose releases it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    public class ContactRepository : IContactRepository
    {
        private ContactManager contactManager;

        ContactManager ContactManager
        {
            get { return contactManager; }
        }

        public ContactRepository(Func<ContactManager> contactManagerFactory)
        {
            contactManager = contactManagerFactory();
        }

        public Contact Create()
        {
            return ContactManager.AddNew();
        }

        public void Delete(Contact item)
        {
            // The false argument goes to the manager unchanged. AlternateRepository and
            // DependentRepository pass the same value when they delete a contact.
            ContactManager.Delete(item, false);
        }

        public IList<LinqLayer.Contact> Get(Expression<Func<PelriNorDataContext, IQueryable<tblContact>>> query, Func<IQueryable<tblContact>, IQueryable<tblContact>> applyAfterCompilation, IOptimizationProfile optimization)
        {
            // A null optimization profile becomes null options for LoadQuery.
            return ContactManager.LoadQuery(query, applyAfterCompilation, optimization != null ? optimization.Options : null);
        }

        public void Save(LinqLayer.Contact item)
        {
            ContactManager.Save(item);
        }

        public void Save()
        {
            ContactManager.Save();
        }

        public void Dispose()
        {
            // Afterwards the field is null, and any further member call would fail.
            contactManager.Dispose();
            contactManager = null;
        }
    }
}
