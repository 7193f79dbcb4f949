using System;
using LinqLayer;

namespace AlneBex.DAL.Repositories
{
    /// <summary>
    /// Repository for to-dos.
    /// </summary>
    public interface IToDosRepository : IRepository<ToDo, tblToDo>, IDisposable
    {
    }
}
