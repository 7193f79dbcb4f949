/*
 * Declares to-do operations: list them for a Nancy request, create one, update or delete one by
 * id, and read a company's to-dos between two dates from a given repository.
 */
using System.Collections.Generic;
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.ToDo;
using Nancy;
using System;

namespace OTAPI.Module.Services.ToDo
{
  public interface IToDoService
  {
    IList<ToDoModel> GetToDos(NancyContext context);

    void UpdateToDo(int todoId, ToDoModel ToDoDetails);

    ToDoModel CreateToDo(ToDoModel ToDoDetails);

    void DeleteToDo(int todoId);

    IList<LinqLayer.ToDo> GetDeltaToDosFromRepository(IToDosRepository todoRepository, DateTime deltaBeginDelta, DateTime deltaEndDate, int companyId);
  }
}
