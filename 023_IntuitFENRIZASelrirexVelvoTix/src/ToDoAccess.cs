using System;
using AutoMapper;
using log4net;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.AppointmentDB;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.AppointmentDB;
using Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.AppointmentDB;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB;

namespace Intuit.FENRIZA.Selrirex.VelvoTix
{
    public class ToDoAccess : IToDoAccess
    {
        private static readonly ILog log = LogManager.GetLogger(typeof(ToDoAccess));

        public IDataLayer DataLayer { get; }

        /// <summary>
        /// The public setter lets the service taken from the data layer be replaced after
        /// construction.
        /// </summary>
        public IToDoService ToDoService { get; set; }


        /// <summary>
        /// The service is fetched at once, so a null data layer throws here, outside any logging or
        /// wrapping.
        /// </summary>
        public ToDoAccess(IDataLayer dataLayer)
        {
            DataLayer = dataLayer;
            ToDoService = dataLayer.GetAppointmentManagerServices().GetToDoService();
        }

        public IToDo AddToDoItem(IToDo toDo)
        {
            log.Debug("Starts");
            try
            {
                var toDoDto = Mapper.Map<ToDoDto>(toDo);

                toDoDto = ToDoService.AddToDoItem(toDoDto); 

                // Returns the DTO the service hands back, mapped to IToDo, not the object passed
                // in.
                return Mapper.Map<IToDo>(toDoDto);
            }
            catch (Exception exception)
            {
                log.Error(exception);
                // The message carries exception.ToString(), so the original type, message and
                // stack appear only as text in the new exception.
                throw new Exception(exception.ToString());
            }
        }

        public void DeleteToDoItemByToDoID(int toDoID)
        {
            log.Debug("Starts");
            try
            {
                ToDoService.DeleteToDoItemByToDoID(toDoID);
            }
            catch (Exception exception)
            {
                log.Error(exception);
                throw new Exception(exception.ToString());
            }
        }

        public IToDo GetToDo()
        {
            return new ToDo();
        }

        public IToDoList GetToDoItemsByPreparerID(int preparerID)
        {
            log.Debug("Starts");

            try
            {
                var toDoList = ToDoService.GetToDoItemsByPreparerID(preparerID);
                var listToDo = new ToDoList();
                foreach (var toDoDto in toDoList)
                {
                    var toDo = Mapper.Map<IToDo>(toDoDto);
                    listToDo.Add(toDo);
                }
                return listToDo;
            }
            catch (Exception exception)
            {
                log.Error(exception);
                throw new Exception(exception.ToString());
            }
        }

        public bool UpdateStatusByToDoID(int toDoID, bool status)
        {
            log.Debug("Starts");

            try
            {
                return ToDoService.UpdateStatusByToDoID(toDoID, status);
            }
            catch (Exception exception)
            {
                log.Error(exception);
                throw new Exception(exception.ToString());
            }
        }

        public bool UpdateToDoItemByToDoID(IToDo toDo)
        {
            log.Debug("Starts");

            try
            {
                var toDoDto = Mapper.Map<ToDoDto>(toDo);
                return ToDoService.UpdateToDoItemByToDoID(toDoDto);
            }
            catch (Exception exception)
            {
                log.Error(exception);
                throw new Exception(exception.ToString());
            }
        }

        public void DeleteCompletedItems()
        {
            log.Debug("Starts");

            try
            {
                ToDoService.DeleteCompletedItems();
            }
            catch (Exception exception)
            {
                log.Error(exception);
                throw new Exception(exception.ToString());
            }
        }

        public IToDo GetToDoItemByToDoID(int toDoID)
        {
            log.Debug("Starts");

            try
            {
                return Mapper.Map<IToDo>(ToDoService.GetToDoItemByToDoID(toDoID));
            }
            catch (Exception exception)
            {
                log.Error(exception);
                throw new Exception(exception.ToString());
            }
        }

        public IToDoList GetAllToDoItems()
        {
            log.Debug("Starts");
            try
            {
                var toDoList = ToDoService.GetAllToDoItems();
                // The same mapping loop as GetToDoItemsByPreparerID, run over every item.
                var listToDo = new ToDoList();
                foreach (var toDoDto in toDoList)
                {
                    var toDo = Mapper.Map<IToDo>(toDoDto);
                    listToDo.Add(toDo);
                }
                return listToDo;
            }
            catch (Exception exception)
            {
                log.Error(exception);
                throw new Exception(exception.ToString());
            }
        }
    }
}
