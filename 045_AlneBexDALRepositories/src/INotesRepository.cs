/*
 * Declares the note repository: generic note operations plus an editability call.
 */
using System;
using LinqLayer;

namespace AlneBex.DAL.Repositories
{
    public interface INotesRepository : IRepository<Note,tblNote>, IDisposable
    {
        void IsEditable();
    }
}
