/*
 * Handles contact dependents, queried from tblFamilyInfo rows, through one ContactManager built by
 * the injected factory. A dependent is made only with AddNewDependent, which links it to its
 * parent Contact, and Create always throws. Deletes come in three forms: a dependent with no
 * parent known, a dependent with its parent, and a whole Contact. Saves go either to SaveDependent
 * for one dependent or to the manager's general Save.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    public class DependentRepository : IDependentRepository
    {
        private ContactManager contactManager;

        ContactManager ContactManager
        {
            get { return contactManager; }
        }

        public DependentRepository(Func<ContactManager> contactManagerFactory)
        {
            contactManager = contactManagerFactory();
        }

        /// <summary>
        /// A dependent needs its parent: use AddNewDependent.
        /// </summary>
        public ContactDependant Create()
        {
            throw new NotImplementedException();
        }

        public void Delete(ContactDependant item)
        {
            // Passes null for the parent, unlike Delete(Contact, ContactDependant).
            ContactManager.DeleteDependent(null, item);
        }

        public void Save()
        {
            ContactManager.Save();
        }

        public ContactDependant AddNewDependent(Contact parent)
        {
            return ContactManager.AddDependent(parent);
        }
        public void Delete(Contact item)
        {
            // Removes the parent contact itself, using the same false flag as ContactRepository.
            ContactManager.Delete(item, false);
        }

        public IList<LinqLayer.ContactDependant> Get(Expression<Func<PelriNorDataContext, IQueryable<tblFamilyInfo>>> query, Func<IQueryable<tblFamilyInfo>, IQueryable<tblFamilyInfo>> applyAfterCompilation, IOptimizationProfile optimization)
        {
            // A null optimization profile sends null options to LoadQuery.
            return ContactManager.LoadQuery(query, applyAfterCompilation, optimization != null ? optimization.Options : null);
        }

        public void Delete(Contact contact, ContactDependant dependent)
        {
            ContactManager.DeleteDependent(contact, dependent);
        }
        
        public void Save(ContactDependant item)
        {
            ContactManager.SaveDependent(item);
        }
        
        public void Dispose()
        {
            // The field is null afterwards, so the instance cannot be reused.
            contactManager.Dispose();
            contactManager = null;
        }
    }
}
