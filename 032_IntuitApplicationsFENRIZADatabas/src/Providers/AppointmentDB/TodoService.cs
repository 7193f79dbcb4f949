using Intuit.Applications.FENRIZA.DatabaseService.DTOs.AppointmentDB;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.AppointmentDB;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces.AppointmentDB;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models.AppointmentDB;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.AppointmentDB
{
    public class TodoService : IToDoService
    {
        private IToDoRepository _toDoRepository;

        public TodoService(IToDoRepository toDoRepository)
        {
            _toDoRepository = toDoRepository;
        }

        public ToDoDto AddToDoItem(ToDoDto toDoDto)
        {
            var toDoModel = Mapper.Map<ToDo>(toDoDto);
            toDoModel = _toDoRepository.Add(toDoModel);
            if (toDoModel is null)
            {
                return null!;
            }
            return Mapper.Map<ToDoDto>(toDoModel);
        }

        public void DeleteCompletedItems()
        {
            // Status is the completion flag, so every item marked done is removed in one range
            // delete.
            _toDoRepository.DeleteRange(t => t.Status);
        }

        public void DeleteToDoItemByToDoID(int toDoID)
        {
            _toDoRepository.Delete(t => t.ToDoID == toDoID);
        }

        public List<ToDoDto> GetAllToDoItems()
        {
            // Sorting by descending Priority puts the highest number first; items with equal
            // priority keep no defined order here.
            var toDoModel = _toDoRepository.GetAll()?.OrderByDescending(t => t.Priority).ToList();
            if (toDoModel is null)
            {
                return null!;
            }
            return Mapper.Map<List<ToDoDto>>(toDoModel);
        }

        public ToDoDto GetToDoItemByToDoID(int toDoID)
        {
            var toDoModel = _toDoRepository.SingleOrDefault(t => t.ToDoID == toDoID);
            if (toDoModel is null)
            {
                return null!;
            }
            return Mapper.Map<ToDoDto>(toDoModel);
        }

        public List<ToDoDto> GetToDoItemsByPreparerID(int preparerID)
        {
            // Only items whose PreparerID matches are kept, then ordered the same way as
            // GetAllToDoItems.
            var toDoModel = _toDoRepository.GetAll(t => t.PreparerID == preparerID)?.OrderByDescending(t => t.Priority).ToList();
            if (toDoModel is null)
            {
                return null!;
            }
            return Mapper.Map<List<ToDoDto>>(toDoModel);
        }

        public bool UpdateStatusByToDoID(int toDoID, bool status)
        {
            var toDoModel = _toDoRepository.SingleOrDefault(t => t.ToDoID == toDoID);
            if (toDoModel is null)
            {
                return false;
            }
            toDoModel.Status = status;
            // CompletedOn follows Status: marking done stamps the current UTC time, and reopening
            // clears it to null so a reopened item carries no completion time.
            toDoModel.CompletedOn = status ? DateTime.UtcNow : (DateTime?)null;
            _toDoRepository.Update(toDoModel);
            return true;
        }

        public bool UpdateToDoItemByToDoID(ToDoDto toDoDto)
        {
            var toDoModel = _toDoRepository.SingleOrDefault(t => t.ToDoID == toDoDto.ToDoID);
            if (toDoModel is null)
            {
                return false;
            }
            // Only Description and Priority are copied onto the stored row; Status, CompletedOn,
            // PreparerID and other fields keep their saved values whatever the DTO holds.
            toDoModel.Description = toDoDto.Description;
            toDoModel.Priority = toDoDto.Priority;
            _toDoRepository.Update(toDoModel);
            return true;
        }
    }
}
