using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Common.Logging;
using Microsoft.Exchange.WebServices.Data;
using AlroLor.Module.Data_Classes;
using AlroLor.Module.Models;
using AlroLor.Module.Services;
using OMXUtility = AlroLor.Module.OMXUtility;
using TaskType = AlneBex.ServiceModel.Transport.OMX.Data_Classes.TaskType;

namespace AlroLor.Module.EWS_Modules
{
    public interface IExchangeTaskModule
    {
        void GetSyncedAndUnsyncedTasks(ExchangeService exchangeService, EmployeeModel employee, ref List<EWSTaskModel> syncedEWSTasks, ref List<EWSTaskModel> orphanEWSTasks, ref List<CallModel> syncedCalls, ref List<CallModel> unsyncedCalls, ref List<ToDoModel> syncedToDos, ref List<ToDoModel> unsyncedToDos, ref List<ProjectAssignmentModel> syncedProjectAssignemnts, ref List<ProjectAssignmentModel> unsyncedProjectAssignments);
        PullSubscription CreateTaskSyncPullSubscription(ExchangeService exchangeService, EmployeeModel employee, EventType[] eventTypes, ref List<string> processedEWSTaskUniqueIDs, ref List<string> deletedIDs);
        void ProcessTaskSubscriptionEvents(PullSubscription taskSyncSubscription, EmployeeModel employee, ExchangeService exchangeService, ref List<string> processedEWSTaskUniqueIDs, ref List<string> deletedIDs);
        List<ItemEvent> GetTaskSubscriptionEvents(PullSubscription taskSyncSubscription);
        void SyncOTTasksToEWS(ExchangeService exchangeService, EmployeeModel employee, List<EWSTaskModel> orphanEWSTasks, List<CallModel> unsyncedCalls, List<ToDoModel> unsyncedToDos, List<ProjectAssignmentModel> unsyncedProjectAssignments);
        void UpdateSyncedEWSTasks(ExchangeService exchangeService, EmployeeModel employee, List<EWSTaskModel> unprocessedSyncedEWSTasks, List<CallModel> syncedCalls, List<ToDoModel> syncedToDos, List<ProjectAssignmentModel> syncedProjectAssignments);
        Dictionary<TaskType, List<int>> GetTaskIDsToUpdate(EmployeeModel employee);
    }
}
