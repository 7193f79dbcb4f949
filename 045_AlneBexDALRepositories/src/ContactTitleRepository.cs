/*
 * Offers only creation and querying of ContactTitle values from valTblTitle rows, forwarding both
 * to a ContactTitleManager that the injected factory creates once. This repository has no Delete
 * or Save.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    public class ContactTitleRepository : IContactTitleRepository
    {
        private ContactTitleManager contactTitleManager;

        ContactTitleManager ContactTitleManager
        {
            get { return contactTitleManager; }
        }

        public ContactTitleRepository(Func<ContactTitleManager> contactTitleManagerFactory)
        {
            contactTitleManager = contactTitleManagerFactory();
        }

        public ContactTitle Create()
        {
            // The new title comes straight from the manager, and nothing is set on it here.
            return ContactTitleManager.AddNew();
        }

        public IList<LinqLayer.ContactTitle> Get(Expression<Func<PelriNorDataContext, IQueryable<valTblTitle>>> query, Func<IQueryable<LinqLayer.valTblTitle>, IQueryable<LinqLayer.valTblTitle>> applyAfterCompilation, IOptimizationProfile optimization)
        {
            // A null optimization profile becomes null options for LoadQuery.
            return ContactTitleManager.LoadQuery(query, applyAfterCompilation, optimization != null ? optimization.Options : null);
        }

        public void Dispose()
        {
            // After disposal the field is null, so a later Create or Get would throw.
            contactTitleManager.Dispose();
            contactTitleManager = null;
        }
    }
}
