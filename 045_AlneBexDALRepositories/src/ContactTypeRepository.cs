/*
 * Offers only creation and querying of ContactType values from valTblContactType rows, forwarding
 * both to a ContactTypeManager that the injected factory creates once. This repository has no
 * Delete or Save.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    public class ContactTypeRepository : IContactTypeRepository
    {
        private ContactTypeManager contactTypeManager;

        ContactTypeManager ContactTypeManager
        {
            get { return contactTypeManager; }
        }

        public ContactTypeRepository(Func<ContactTypeManager> contactTypeManagerFactory)
        {
            contactTypeManager = contactTypeManagerFactory();
        }

        public ContactType Create()
        {
            // The new type comes straight from the manager, and nothing is set on it here.
            return ContactTypeManager.AddNew();
        }

        public IList<LinqLayer.ContactType> Get(Expression<Func<PelriNorDataContext, IQueryable<valTblContactType>>> query, Func<IQueryable<LinqLayer.valTblContactType>, IQueryable<LinqLayer.valTblContactType>> applyAfterCompilation, IOptimizationProfile optimization)
        {
            // A null optimization profile becomes null options for LoadQuery.
            return ContactTypeManager.LoadQuery(query, applyAfterCompilation, optimization != null ? optimization.Options : null);
        }

        public void Dispose()
        {
            // After disposal the field is null, so a later Create or Get would throw.
            contactTypeManager.Dispose();
            contactTypeManager = null;
        }
    }
}
