/*
 * Manages alternate contacts through one ContactManager built by the injected factory, and also
 * passes deletes and saves of parent Contact records to that same manager. New alternates come
 * only from AddNewAltContact, which ties each one to a parent, and Create always throws. Save()
 * hands the save to the manager with no item, while the typed overloads send a Contact to Save and
 * an AltContact to SaveAltContact.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    public class AlternateRepository : IAlternateRepository
    {
        private ContactManager contactManager;

        ContactManager ContactManager
        {
            get { return contactManager; }
        }

        public AlternateRepository(Func<ContactManager> contactManagerFactory)
        {
            contactManager = contactManagerFactory();
        }

        /// <summary>
        /// An alternate contact needs its parent: use AddNewAltContact.
        /// </summary>
        public AltContact Create()
        {
            throw new NotImplementedException();
        }

        public void Delete(AltContact item)
        {
            // No parent is known here, so null goes in as the contact. The two-argument Delete
            // passes a real parent instead.
            ContactManager.DeleteAltContact(null, item);
        }

        public void Save()
        {
            ContactManager.Save();
        }

        public AltContact AddNewAltContact(LinqLayer.Contact parent)
        {
            return ContactManager.AddAltContact(parent);
        }
        public void Delete(Contact item)
        {
            // The false flag is passed to the manager unchanged, the same value ContactRepository
            // uses.
            ContactManager.Delete(item, false);
        }

        public IList<LinqLayer.AltContact> Get(Expression<Func<LinqLayer.PelriNorDataContext, IQueryable<LinqLayer.tblAltContact>>> query, Func<IQueryable<LinqLayer.tblAltContact>, IQueryable<LinqLayer.tblAltContact>> applyAfterCompilation, IOptimizationProfile optimization)
        {
            return ContactManager.LoadQuery(query, applyAfterCompilation, optimization != null ? optimization.Options : null);
        }

        public void Save(LinqLayer.Contact item)
        {
            ContactManager.Save(item);
        }

        public void Delete(Contact contact, AltContact altContact)
        {
            ContactManager.DeleteAltContact(contact, altContact);
        }

        public void Save(AltContact item)
        {
            ContactManager.SaveAltContact(item);
        }

        public void Dispose()
        {
            // Disposing ends the manager's use, and later calls on this instance would dereference
            // null.
            contactManager.Dispose();
            contactManager = null;
        }
    }
}
