using System;
using System.Diagnostics;
using System.Linq;
using System.Threading.Tasks;
using Common.Logging;
using Microsoft.Exchange.WebServices.Data;
using AlroLor.Module.Exchange_Web_Service;
using AlroLor.Module.Models;
using AlroLor.Module.Services;
using AlneBex.Jobs;

namespace AlroLor.Module.Jobs
{
    /// <summary>
    /// Repeating job that re-checks Exchange sign-in for every current employee every thirty
    /// minutes. It stops jobs for employees who fail, and removes employees who are no longer
    /// current.
    /// </summary>
    public class CheckEmployeesExchangeAuthenticationJob
    {
        #region Member variables

        private readonly ILog _logger;
        private readonly Func<IJob>       _jobFactory;
        private readonly IEmployeeService _employeeService;
        private readonly IExchangeServiceManagement _exchangeServiceManagement;
        private readonly IExchangeJobScheduler _exchangeJobScheduler;

        private IJob _checkAuthenticationJob;
        private readonly Stopwatch _runtimeTimer;
        private DateTime _nextJobRunTime;

        #endregion

        public bool IsJobCurrentlyRunning { get; private set; }

        public bool HasJobStarted { get; private set; }

        /// <summary>
        /// Creates a new create exchange service channel.
        /// </summary>
        /// <param name="jobFactory">Factory to create the necessary IJob for the scheduled task.</param>
        /// <param name="exchangeServiceManagement">All exchance services objects for employees.</param>
        public CheckEmployeesExchangeAuthenticationJob(ILoggerFactoryAdapter loggerFactory, Func<IJob> jobFactory, IEmployeeService employeeService, IExchangeServiceManagement exchangeServiceManagement, IExchangeJobScheduler exchangeJobScheduler)
        {
            _logger = loggerFactory.GetLogger(GetType());
            _jobFactory = jobFactory;
            _employeeService = employeeService;
            _exchangeServiceManagement = exchangeServiceManagement;
            _exchangeJobScheduler = exchangeJobScheduler;
            _runtimeTimer = new Stopwatch();
            _nextJobRunTime = OMXUtility.nullDate;
            IsJobCurrentlyRunning = false;
            HasJobStarted = false;
        }

        /// <summary>
        /// Tells the job to check Exchange authentication of the employees.
        /// </summary>
        public void Start()
        {
            _logger.Trace("[OMX] [CheckEmployeesExchangeAuthenticationJob] Creating check employees authentication job.");
            _checkAuthenticationJob = _jobFactory.Invoke();
            _checkAuthenticationJob
                .SetName("30MinuteCheckEmployeesAuthentication")

                // start the job when the time comes
                .ExecuteOnCondition(() =>
                {
                    // The null date makes the first check run right away.
                    var start = DateTime.UtcNow > _nextJobRunTime;
                    if (start)
                        _logger.Trace("[OMX] [CheckEmployeesExchangeAuthenticationJob] Condition for check employees' Exchange authentication job is true. Job will start to run.");

                    return start;
                })

                // that runs this work
                .SetWork(() =>
                    {
                        JobTask();
                    })

                // if the job faulted
                .OnFaulted(task =>
                    {
                        // A fault waits the full thirty minutes before the next check.
                        _nextJobRunTime = DateTime.UtcNow.AddMinutes(30);
                        _logger.Debug(string.Format("[OMX] [CheckEmployeesExchangeAuthenticationJob] Check employees' Exchange authentication job faulted unexpectedly. Next job run time is at {0} UTC.",
                               _nextJobRunTime.ToString()), task.Exception);
                    })

                // always take the result of the job
                .OnAnyResult(task =>
                {
                    IsJobCurrentlyRunning = false;
                    ProcessorBase.SetPauseStatus(false);
                    // As with the sync job, only cancellation ends the loop; every other result
                    // re-enqueues it.
                    if (_checkAuthenticationJob.Canceled)
                    {
                        _logger.Trace("[CheckEmployeesExchangeAuthenticationJob] Task sync job canceled.");
                        HasJobStarted = false;
                        _checkAuthenticationJob = null;
                        return;
                    }

                    _logger.Trace(string.Format("[OMX] [CheckEmployeesExchangeAuthenticationJob] Enqueuing Check employees' Exchange authentication job."));
                    _checkAuthenticationJob.Enqueue();
                })

                // if the job completed successfully
                .OnCompleted(task =>
                    {
                        _nextJobRunTime = DateTime.UtcNow.AddMinutes(30);
                        _logger.Trace(string.Format("[OMX] [CheckEmployeesExchangeAuthenticationJob] Check employees' Exchange authentication job completed. Next job run time is at {0} UTC.",
                            _nextJobRunTime.ToString()));
                    })

                // if the job canceled
                .OnCanceled(task =>
                    {
                        _logger.Trace("[OMX] [CheckEmployeesExchangeAuthenticationJob] Canceling check employees' Exchange authentication job.");
                    })

                // enqueue the job
                .Enqueue();

            HasJobStarted = true;
        }

        /// <summary>
        /// Tells the job to stop checking the exchange service.
        /// </summary>
        public void Stop()
        {
            _logger.Trace("[OMX] [CheckEmployeesExchangeAuthenticationJob] Cancel Requested.");
            // Throws a null reference if the job was never started or has already been canceled.
            _checkAuthenticationJob.Cancel();
        }

        /// <summary>
        /// The job task that performs the work for creating the Exchange service for the employee.
        /// </summary>
        private void JobTask()
        {
            if (ProcessorBase.IsProcessingPaused)
            {
                ProcessorBase.PauseProcessingWhereRequired();
            }

            ProcessorBase.SetPauseStatus(true);
            _logger.Trace("[OMX] [CheckEmployeesExchangeAuthenticationJob] Starting Create Employees' Exchange Service job.");
            IsJobCurrentlyRunning = true;
            _runtimeTimer.Reset();
            _runtimeTimer.Start();

            /// Check to see if any employees have changed their exchange authentication status
            /// by removing their credentials or changing their credentials without going through OMX.
            /// Or, checks for employees that are marked as Current that already don't have an exchangeService setup.
            /// This fixes any problems with the ExchangeAuthenticationStatus and ExchangeAuthenticationStatusReason in the database
            /// that otherwise wouldn't be fixed without going through OMX.
            foreach (var employee in _employeeService.GetEmployees(x => x.Current == true))
            {
                _logger.Trace(String.Format("[OMX] [CheckEmployeesExchangeAuthenticationJob] Currently creating Exchange service for employee ID: {0}.", employee.EmployeeID));
                string authenticationStatusReason = string.Empty;
                int authenticationStatusResult;
                int employeeID = employee.EmployeeID;

                // Check to see if cache has already been created, and it since the beginning of the iteration, someone's access token has expired and could not be refreshed, then don't overwrite the flag!
                if (!_exchangeServiceManagement.exchangeServices.IsInCollection(employeeID))
                    _exchangeServiceManagement.exchangeServices.AddToCollection(employeeID, new EmployeeExchangeInformation());

                // Status 7 is set elsewhere during the iteration. It is kept as is instead of
                // retrying, so the expired-token state is not overwritten.
                if (_exchangeServiceManagement.exchangeServices[employeeID].EmployeeExchangeAuthenticationStatus == 7)
                {
                    authenticationStatusResult = _exchangeServiceManagement.exchangeServices[employeeID].EmployeeExchangeAuthenticationStatus;
                    authenticationStatusReason = ". Reason: The OAuthToken is expired and could not be refreshed.";
                }
                else if (employee.ExchangeUserLogin != string.Empty ||
                        _exchangeServiceManagement.exchangeServices[employeeID].EmployeeExchangeService != null)
                {
                    _logger.Trace("[OMX] [CheckEmployeesExchangeAuthenticationJob] Assembling the employee's credentials.");
                    var employeeExchangecredentials = _exchangeServiceManagement.AssembleEmployeeLoginCredentials(employee);

                    if (employeeExchangecredentials == null)
                    {
                        authenticationStatusResult = 8;
                        authenticationStatusReason = ". Reason: Unexpected Error. Failed to assemble Exchange Credentials.";
                    }
                    else
                    {
                        _logger.Trace("[OMX] [CheckEmployeesExchangeAuthenticationJob] Attempting to create the Exchange service for the employee.");
                        // Up to 3 attempts are made. The result is a status code, where 4 means
                        // success.
                        authenticationStatusResult = new RetryHelper<int>(() => { return _exchangeServiceManagement.CreateExchangeServiceForEmployee(employee, employeeExchangecredentials); }, _logger, 3).Value;
                        // On failure, the reason comes from the exception stored on the entry, so
                        // it must have been set whenever the result is not 4.
                        authenticationStatusReason = authenticationStatusResult == 4 ? "." : String.Format(". Reason: {0}", _exchangeServiceManagement.exchangeServices[employeeID].EmployeeExcahngeException.Message);

                        _employeeService.UpdateEmployee(employee);
                    }
                }
                else
                {
                    authenticationStatusResult = 3;
                    authenticationStatusReason = ". Reason: Employee has no Exchange credentials.";
                }

                // Every non-4 status, including 3 (no credentials), 7 and 8, stops all of the
                // employee's jobs, which includes their calendar sync.
                if (authenticationStatusResult != 4)
                {
                    _logger.Trace(String.Format("[CheckEmployeesExchangeAuthenticationJob] Employee failed to authenticate. Stopping all jobs for employee."));
                    _exchangeJobScheduler.StopAllJobs(employeeID);
                }

                // The cached status is written back for every employee, even when unchanged, such
                // as for status 7.
                _exchangeServiceManagement.exchangeServices[employeeID].EmployeeExchangeAuthenticationStatus = authenticationStatusResult;
                _logger.Trace(String.Format("[OMX] [CheckEmployeesExchangeAuthenticationJob] Result for employee ID: {0} is {1}{2} ",
                    employee.EmployeeID, _exchangeServiceManagement.exchangeServices[employeeID].EmployeeExchangeAuthenticationStatus, authenticationStatusReason));
            }

            // Check the EmployeeExchangeService list to see if the employee is still current,
            // and remove from the service and cancel any scheduled tasks if not and
            _logger.Trace("[OMX] [CheckEmployeesExchangeAuthenticationJob] Checking to see if we need to remove any employees from the exchangeServices list.");
            var exchangeServiceEmployeeIDs = _exchangeServiceManagement.exchangeServices.Keys;

            // Only employees still present in exchangeServices are cleared, so each former
            // employee is disposed once. The entry is removed during the disposal, going by the
            // final argument true.
            foreach (var employeeID in _employeeService.GetEmployees(x => x.Current == false && exchangeServiceEmployeeIDs.Contains(x.EmployeeID)).Select(employee => employee.EmployeeID))
            {
                _exchangeJobScheduler.StopAllJobs(employeeID);
                _exchangeServiceManagement.DisposeExchangeServiceForEmployee(employeeID, true);
                _logger.Trace(String.Format("[OMX] [checkemployeesexchangeauthenticationjob] removed employee with id {0}.", employeeID));
            }

            _runtimeTimer.Stop();
            IsJobCurrentlyRunning = false;
            _logger.Trace(String.Format("[OMX] [CheckEmployeesExchangeAuthenticationJob] All employees checked. Elapsed Runtime [{0}]", _runtimeTimer.Elapsed));
        }
    }
}
