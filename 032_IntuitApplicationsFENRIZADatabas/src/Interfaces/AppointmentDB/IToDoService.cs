using Intuit.Applications.FENRIZA.DatabaseService.DTOs.AppointmentDB;
using System.Collections.Generic;

namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces.AppointmentDB
{
    /// <summary>
    /// Contract for the preparer to-do list. Items are keyed by an int to-do ID, and
    /// GetToDoItemsByPreparerID narrows them by an int preparer ID. The two update methods return a
    /// bool result to the caller, while the two delete methods return nothing. The status passed to
    /// UpdateStatusByToDoID is a plain bool rather than a status code.
    /// </summary>
    public interface IToDoService
    {
        /// <summary>
        /// This method add To Do Item
        /// </summary>
        /// <param name="toDoDto">ToDoDto</param>
        /// <returns>ToDoDto</returns>
        ToDoDto AddToDoItem(ToDoDto toDoDto);

        /// <summary>
        /// This method is used to update To Do Item by to do ID
        /// </summary>
        /// <param name="toDoDto">ToDoDto</param>
        bool UpdateToDoItemByToDoID(ToDoDto toDoDto);

        /// <summary>
        /// This method is used to update status by to do ID
        /// </summary>
        /// <param name="toDoID">TodoID</param>
        /// <param name="status">Status</param>
        bool UpdateStatusByToDoID(int toDoID, bool status);

        /// <summary>
        /// This method is used to delete To Do Item by to do ID
        /// </summary>
        /// <param name="toDoID">ToDo Id</param>
        void DeleteToDoItemByToDoID(int toDoID);

        /// <summary>
        /// This Method is used to delete completed items.
        /// </summary>
        void DeleteCompletedItems();

        /// <summary>
        /// This Method is used to get ToDoItems by preparer ID
        /// </summary>
        /// <param name="preparerID">PreparerID</param>
        /// <returns>List of ToDoDto</returns>
        List<ToDoDto> GetToDoItemsByPreparerID(int preparerID);

        /// <summary>
        /// This method is used to get all to do items
        /// </summary>
        /// <returns>List of ToDoDto</returns>
        List<ToDoDto> GetAllToDoItems();

        /// <summary>
        /// This method is used to get to do item by to do ID
        /// </summary>
        /// <param name="toDoID">ToDoID</param>
        /// <returns>ToDoDto</returns>
        ToDoDto GetToDoItemByToDoID(int toDoID);
    }
}
