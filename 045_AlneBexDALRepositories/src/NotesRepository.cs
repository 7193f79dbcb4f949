/*
 * Forwards note creation, deletion, tblNote queries and saves to one NoteManager built by the
 * injected factory. It sets the manager's IsEditable flag to true before every save. Nothing here
 * sets the flag back to false, so once set it stays true on that manager for later calls.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    public class NotesRepository : INotesRepository
    {
        private NoteManager noteManager;

        NoteManager NoteManager
        {
            get { return noteManager; }
        }

        public NotesRepository(Func<NoteManager> noteManagerFactory)
        {
            noteManager = noteManagerFactory();
        }

        public Note Create()
        {
            return NoteManager.AddNew();
        }

        public void Delete(Note item)
        {
            NoteManager.Delete(item);
        }

        public IList<LinqLayer.Note> Get(Expression<Func<PelriNorDataContext, IQueryable<tblNote>>> query, Func<IQueryable<tblNote>, IQueryable<tblNote>> applyAfterCompile, IOptimizationProfile optimization)
        {
            // A null optimization profile passes null options to LoadQuery.
            return NoteManager.LoadQuery(query, applyAfterCompile, optimization != null ? optimization.Options : null);
        }

        public void Save(LinqLayer.Note item)
        {
            // The flag is set first, so it is already true when the manager's Save runs.
            NoteManager.IsEditable = true;
            NoteManager.Save(item);
        }

        public void Save()
        {
            NoteManager.IsEditable = true;
            NoteManager.Save();
        }

        public void Dispose()
        {
            noteManager.Dispose();
            noteManager = null;
        }

        /// <summary>
        /// Lets a caller raise the same flag without saving anything.
        /// </summary>
        public void IsEditable()
        {
            NoteManager.IsEditable = true;
        }
    }
}
