using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB
{
    /// <summary>
    /// Represents the IToDoAccess.
    /// </summary>
    [ComVisible(true)]
    [Guid("EC8CC786-4A3F-46C4-872A-1CB2D2B84294")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IToDoAccess
    {
        /// <summary>
        /// Gets a ToDo.
        /// </summary>
        /// <returns>Returns the IToDo</returns>
        IToDo GetToDo();
        /// <summary>
        /// Gets a ToDoItem.
        /// </summary>
        /// <param name="toDo">Provides information about toDo.</param>
        /// <returns>Returns the IToDo</returns>
        IToDo AddToDoItem(IToDo toDo);
        /// <summary>
        /// Updates a ToDoItemByToDoID.
        /// </summary>
        /// <param name="toDo">Provides information about toDo.</param>
        /// <returns>Returns the bool</returns>
        bool UpdateToDoItemByToDoID(IToDo toDo);
        /// <summary>
        /// Updates a StatusByToDoID.
        /// </summary>
        /// <param name="toDoID">Provides information about toDoID.</param>
        /// <param name="status">Provides information about status.</param>
        /// <returns>Returns the bool</returns>
        bool UpdateStatusByToDoID(int toDoID, bool status);
        /// <summary>
        /// Deletes a ToDoItemByToDoID.
        /// </summary>
        /// <param name="toDoID">Provides information about toDoID.</param>
        void DeleteToDoItemByToDoID(int toDoID);
        /// <summary>
        /// Deletes a CompletedItems.
        /// </summary>
        void DeleteCompletedItems();
        /// <summary>
        /// Gets a ToDoItemsByPreparerID.
        /// </summary>
        /// <param name="preparerID">Provides information about preparerID.</param>
        /// <returns>Returns the IToDoList</returns>
        IToDoList GetToDoItemsByPreparerID(int preparerID);
        /// <summary>
        /// Gets a AllToDoItems.
        /// </summary>
        /// <returns>Returns the IToDoList</returns>
        IToDoList GetAllToDoItems();
        /// <summary>
        /// Gets a ToDoItemByToDoID.
        /// </summary>
        /// <param name="toDoID">Provides information about toDoID.</param>
        /// <returns>Returns the IToDo</returns>
        IToDo GetToDoItemByToDoID(int toDoID);
    }
}
