using System;
using System.Linq;
using System.Threading;
using Common.Logging;
using AlneBex.Jobs;
using AlneBex.Client.Transport;
using AlroLor.Module;
using AlroLor.Module.Services;
using AlroLor.Module.Exchange_Web_Service;
using AlroLor.Module.Models;
using AlroLor.Module.EWS_Modules;
using AlroLor.Module.Jobs;

namespace AlroLor.Module.Jobs
{
    public interface IExchangeJobScheduler
    {
        void StartAllJobs();
        void StartNewContactSyncJob(int employeeID);
        void StartNewCalendarSyncJob(int employeeID);
        void StartNewMailSyncJob(int employeeID);
        void StartNewTaskSyncJob(int employeeID);
        void StopAllJobs();
        void StopAllJobs(int employeeID);
        void StopContactSyncJob(int employeeID);
        void StopCalendarSyncJob(int employeeID);
        void StopTaskSyncJob(int employeeID);
        void StopMailSyncJob(int employeeID);
        bool IsCheckEmployeesExchangeAuthenticationJobRunning();
        bool HasCheckEmployeesExchangeAuthenticationJobStarted();
        void CheckJobsForEmployee(EmployeeModel employee);
    }
}
