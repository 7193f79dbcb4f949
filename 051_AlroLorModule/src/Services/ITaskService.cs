using System;
using System.Collections.Generic;
using System.Linq;
using AutoMapper;
using Common.Logging;
using LinqLayer;
using AlneBex.DAL.Repositories;
using AlroLor.Module.Models;
using AlneBex.DAL;
using AlneBex.DAL.Optimizations;

namespace AlroLor.Module.Services
{
    public interface ITaskService
    {
        List<CallModel> GetCalls(Func<Calls, bool> predicate);
        CallModel GetCall(Func<Calls, bool> predicate);
        List<ToDoModel> GetToDos(Func<ToDo, bool> predicate);
        ToDoModel GetToDo(Func<ToDo, bool> predicate);
        List<ProjectAssignmentModel> GetProjectAssignments(Func<ProjectAssignment, bool> predicate);
        ProjectAssignmentModel GetProjectAssignment(Func<ProjectAssignment, bool> predicate);
        CallModel CreateCall(int contactID, EmployeeModel employee);
        ToDoModel CreateToDo(int contactID, EmployeeModel employee);
        void UpdateCall(EWSTaskModel ewsTaskDetails);
        void UpdateToDo(EWSTaskModel ewsTaskDetails);
        void UpdateProjectAssignment(EWSTaskModel ewsTaskDetails);
        void DeleteCall(int callID);
        void DeleteToDo(int todoID);
        void DeleteProjectAssignment(int assignmentID);
    }
}
