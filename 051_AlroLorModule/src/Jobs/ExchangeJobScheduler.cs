/*
 * Runs the Exchange sync jobs for employees, keeping at most one contact, calendar, mail and task
 * job per employee in four thread-safe dictionaries keyed by employee ID. StartAllJobs launches
 * three threads: one runs the authentication-check job, one adds jobs for current employees, and
 * one runs the sync-check job. Both check jobs receive this scheduler so they can call back into
 * it. The StartNew methods add a job on a background thread, the Stop methods stop a job and
 * remove its entry, and CheckJobsForEmployee matches an employee's jobs to their sync flags.
 * _startLock is taken by the add thread, by each StartNew thread and by StopAllJobs, which stops
 * every job and sets the dictionaries to null.
 */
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
    public class ExchangeJobScheduler : IExchangeJobScheduler
    {
        #region Variables

        /// <summary>
        /// The factory is handed unchanged to every job built here; _logger is only for this
        /// class's own trace lines.
        /// </summary>
        private readonly ILoggerFactoryAdapter _loggerFactory;
        private readonly ILog _logger;

        /// <summary>
        /// Never invoked here; it is passed on to each job constructor.
        /// </summary>
        private readonly Func<IJob> _jobFactory;
        private readonly ITransportListener _transportListener;

        private readonly IEmployeeService _employeeService;
        private readonly IExchangeServiceManagement _exchangeServiceManagement;

        private readonly IExchangeContactModule _exchangeContactModule;
        private readonly IExchangeCalendarModule _exchangeCalendarModule;
        private readonly IExchangeEmailModule _exchangeEmailModule;
        private readonly IExchangeTaskModule _exchangeTaskModule;

        /// <summary>
        /// Assigned inside the threads that StartAllJobs launches, so these stay null until those
        /// threads run; StopAllJobs sets them back to null.
        /// </summary>
        private CheckEmployeesExchangeAuthenticationJob _checkEmployeesExchangeAuthenticationJob;
        private CheckSyncJobsJob _checkSyncJobs;
        /// <summary>
        /// Makes the check for an existing job, the add and the start one step relative to the
        /// other start threads and to StopAllJobs. Without it, two threads could both find no entry
        /// for an employee and each start a job.
        /// </summary>
        private readonly object _startLock = new object();

        //outside sync job collections to allow schedule to check if a job is running for a worker
        private ThreadSafeDictionary<int, ContactSyncJob> _contactSyncJobs = new ThreadSafeDictionary<int, ContactSyncJob>();
        /// <summary>
        /// Not readonly because StopAllJobs sets all four dictionaries to null and the start
        /// methods recreate them. Each is keyed by employee ID, so an employee holds at most one
        /// job of each kind.
        /// </summary>
        private ThreadSafeDictionary<int, CalendarSyncJob> _calendarSyncJobs = new ThreadSafeDictionary<int, CalendarSyncJob>();
        private ThreadSafeDictionary<int, MailSyncJob> _mailSyncJobs = new ThreadSafeDictionary<int, MailSyncJob>();
        private ThreadSafeDictionary<int, TaskSyncJob> _taskSyncJobs = new ThreadSafeDictionary<int, TaskSyncJob>();

        #endregion

        #region Constructor

        /// <summary>
        /// Only stores the dependencies and gets a logger; no job or thread starts until
        /// StartAllJobs.
        /// </summary>
        public ExchangeJobScheduler(ILoggerFactoryAdapter loggerFactory, Func<IJob> jobFactory, ITransportListener transportListener, IEmployeeService employeeService, IExchangeServiceManagement exchangeServiceManagement, IExchangeContactModule exchangeContactModule, IExchangeCalendarModule exchangeCalendarModule, IExchangeEmailModule exchangeEmailModule, IExchangeTaskModule exchangeTaskModule)
        {
            _loggerFactory = loggerFactory;
            _logger = loggerFactory.GetLogger(GetType());

            _jobFactory = jobFactory;
            _transportListener = transportListener;

            _employeeService = employeeService;
            _exchangeServiceManagement = exchangeServiceManagement;

            _exchangeContactModule = exchangeContactModule;
            _exchangeCalendarModule = exchangeCalendarModule;
            _exchangeEmailModule = exchangeEmailModule;
            _exchangeTaskModule = exchangeTaskModule;
        }

        #endregion

        #region Setup All Jobs

        /// <summary>
        /// Returns as soon as the three threads are launched, without waiting for any of them, so
        /// callers can't rely on jobs existing when it returns. The dictionaries are recreated
        /// first, on the calling thread, so a restart after StopAllJobs has somewhere to put jobs.
        /// </summary>
        public void StartAllJobs()
        {
            _logger.Trace("[OMX] [Job Scheduler] Creating sync jobs.");

            if (_contactSyncJobs == null)
            {
                var newthreadSafeDictionary = new ThreadSafeDictionary<int, ContactSyncJob>();
                _contactSyncJobs = newthreadSafeDictionary;
            }

            if (_calendarSyncJobs == null)
            {
                var newthreadSafeDictionary = new ThreadSafeDictionary<int, CalendarSyncJob>();
                _calendarSyncJobs = newthreadSafeDictionary;
            }

            if (_mailSyncJobs == null)
            {
                var newthreadSafeDictionary = new ThreadSafeDictionary<int, MailSyncJob>();
                _mailSyncJobs = newthreadSafeDictionary;
            }

            if (_taskSyncJobs == null)
            {
                var newthreadSafeDictionary = new ThreadSafeDictionary<int, TaskSyncJob>();
                _taskSyncJobs = newthreadSafeDictionary;
            }

            #region CheckEmployeesExchangeAuthenticationJob

            _logger.Trace("[OMX] [Job Scheduler] Creating check employee authentication sync job.");
            // The job is built and started on its own thread; Start is called on that thread, not
            // on the caller's.
            var checkEmployeesExchangeAuthenticationJobThread = new Thread(() =>
            {
                _checkEmployeesExchangeAuthenticationJob =
                    new CheckEmployeesExchangeAuthenticationJob(_loggerFactory, _jobFactory, _employeeService,
                        _exchangeServiceManagement, this);
                _checkEmployeesExchangeAuthenticationJob.Start();
            });
            checkEmployeesExchangeAuthenticationJobThread.Start();

            #endregion

            #region Add sync jobs for employees

            _logger.Trace("[OMX] [Job Scheduler] Creating necessary sync jobs.");
            var addSyncJobsThread = new Thread(() =>
            {
                // Asks the employee service with a null argument and keeps only employees whose
                // Current flag is set; employees who are not current get no jobs from this thread.
                var employees = _employeeService.GetEmployees(null).Where(employee => employee.Current).ToList();

                // Under the lock that StartNew...SyncJob's threads take too, so that the watcher's first
                // run, starting a job that this thread has yet to add, can't add a second one.
                lock (_startLock)
                foreach (EmployeeModel e in employees) //add a new job for each employee we're about to create
                {
                    // The four flags are checked independently. For example, an employee with
                    // contact and mail enabled gets two jobs here, and one with all flags off gets
                    // none.
                    var employeeID = e.EmployeeID;

                    if (e.ExchangeContactSyncEnabled)
                    {
                        //Create a contact sync job if the employee doesn't have one
                        if ((_contactSyncJobs != null) && !_contactSyncJobs.IsInCollection(employeeID))
                        {
                            _logger.Trace($"[Job Scheduler] Creating contact sync job for employee with ID: {employeeID}.");

                            var contactSyncJob = new ContactSyncJob(_loggerFactory, _jobFactory, _transportListener, _employeeService, _exchangeServiceManagement, _exchangeContactModule, employeeID);
                            // The job is added before it is started, so anything reading the
                            // dictionary sees the entry as soon as it exists, with HasJobStarted
                            // reporting whatever the job reports before Start.
                            _contactSyncJobs.AddToCollection(employeeID, contactSyncJob);

                            _contactSyncJobs[employeeID].Start();
                        }
                    }

                    // Same steps as the contact block, for calendar jobs.
                    if (e.ExchangeCalendarSyncEnabled)
                    {
                        //Create calendar sync job if the employee doesn't have one
                        if ((_calendarSyncJobs != null) && !_calendarSyncJobs.IsInCollection(employeeID))
                        {
                            _logger.Trace($"[Job Scheduler] Creating calendar sync job for employee with ID: {employeeID}.");

                            var calendarSyncJob = new CalendarSyncJob(_loggerFactory, _jobFactory, _transportListener, _employeeService, _exchangeServiceManagement, _exchangeCalendarModule, employeeID);
                            _calendarSyncJobs.AddToCollection(employeeID, calendarSyncJob);

                            _calendarSyncJobs[employeeID].Start();
                        }
                    }

                    // Same steps as the contact block, for mail jobs.
                    if (e.ExchangeMailSyncEnabled)
                    {
                        //Create mail sync job if the employee doesn't have one
                        if ((_mailSyncJobs != null) && !_mailSyncJobs.IsInCollection(employeeID))
                        {
                            _logger.Trace($"[Job Scheduler] Creating mail sync job for employee with ID: {employeeID}.");

                            var mailSyncJob = new MailSyncJob(_loggerFactory, _jobFactory, _transportListener, _employeeService, _exchangeServiceManagement, _exchangeEmailModule, employeeID);
                            _mailSyncJobs.AddToCollection(employeeID, mailSyncJob);

                            _mailSyncJobs[employeeID].Start();
                        }
                    }

                    // Same steps as the contact block, for task jobs.
                    if (e.ExchangeTaskSyncEnabled)
                    {
                        //Create task sync job if the employee doesn't have one
                        if ((_taskSyncJobs != null) && !_taskSyncJobs.IsInCollection(employeeID))
                        {
                            _logger.Trace($"[Job Scheduler] Creating task sync job for employee with ID: {employeeID}.");

                            var taskSyncJob = new TaskSyncJob(_loggerFactory, _jobFactory, _transportListener, _employeeService, _exchangeServiceManagement, _exchangeTaskModule, employeeID);
                            _taskSyncJobs.AddToCollection(employeeID, taskSyncJob);

                            _taskSyncJobs[employeeID].Start();
                        }
                    }
                }
            });
            addSyncJobsThread.Start();

            #endregion

            #region CheckSyncJobsJob

            _logger.Trace("[Job Scheduler] Creating check sync jobs job.");
            // Launched without waiting for the add thread, so the sync-check job may run before
            // that thread has added every job; the shared lock keeps such a race from adding two
            // jobs for one employee.
            var checkSyncJobsThread = new Thread(() =>
            {
                _checkSyncJobs = new CheckSyncJobsJob(_loggerFactory, _jobFactory, _employeeService, this);
                _checkSyncJobs.Start();
            });
            checkSyncJobsThread.Start();

            #endregion

            // Logged once the threads are launched, not once the jobs are running.
            _logger.Trace("[OMX] [Job Scheduler] Finished creating sync jobs.");
        }

        #endregion

        #region Start Single Jobs

        /// <summary>
        /// The job is created and added on a new thread, after this method returns. That thread
        /// adds none when the employee already has a running one (say, the start-up thread added it
        /// since); one that stopped itself is replaced. None is added once StopAllJobs has dropped
        /// the jobs in the meantime.
        /// </summary>
        public void StartNewContactSyncJob(int employeeID)
        {
            _logger.Trace($"[OMX] [Job Scheduler] Creating a new contact sync job for employee with ID {employeeID}.");

            // Recreated outside the lock on the calling thread; the thread still checks for null
            // because StopAllJobs may run again before that thread gets the lock.
            if (_contactSyncJobs == null)
            {
                var newthreadSafeDictionary = new ThreadSafeDictionary<int, ContactSyncJob>();
                _contactSyncJobs = newthreadSafeDictionary;
            }

            var syncJobThread = new Thread(() =>
            {
                lock (_startLock)
                {
                    // Returns when StopAllJobs has set the dictionary to null, or when the
                    // employee's entry has already started. For example, if employee 7's job
                    // reports HasJobStarted false, a new job is built and added for ID 7 and then
                    // started.
                    if (_contactSyncJobs == null || (_contactSyncJobs.IsInCollection(employeeID) && _contactSyncJobs[employeeID].HasJobStarted)) return;
                    var contactSyncJob = new ContactSyncJob(_loggerFactory, _jobFactory, _transportListener, _employeeService, _exchangeServiceManagement, _exchangeContactModule, employeeID);
                    _contactSyncJobs.AddToCollection(employeeID, contactSyncJob);

                    // Started through the dictionary entry just added, still under the lock, so
                    // StopAllJobs can't stop and drop the dictionary between the add and the
                    // start.
                    _contactSyncJobs[employeeID].Start();
                }
            });
            syncJobThread.Start();
        }

        /// <summary>
        /// Same pattern as StartNewContactSyncJob, for calendar jobs: the job is added on a new
        /// thread after the method returns, under _startLock.
        /// </summary>
        public void StartNewCalendarSyncJob(int employeeID)
        {
            _logger.Trace($"[OMX] [Job Scheduler] Creating a new calendar sync job for employee with ID {employeeID}.");

            if (_calendarSyncJobs == null)
            {
                var newthreadSafeDictionary = new ThreadSafeDictionary<int, CalendarSyncJob>();
                _calendarSyncJobs = newthreadSafeDictionary;
            }

            var syncJobThread = new Thread(() =>
            {
                lock (_startLock)
                {
                    if (_calendarSyncJobs == null || (_calendarSyncJobs.IsInCollection(employeeID) && _calendarSyncJobs[employeeID].HasJobStarted)) return;
                    var calendarSyncJob = new CalendarSyncJob(_loggerFactory, _jobFactory, _transportListener, _employeeService, _exchangeServiceManagement, _exchangeCalendarModule, employeeID);
                    _calendarSyncJobs.AddToCollection(employeeID, calendarSyncJob);

                    _calendarSyncJobs[employeeID].Start();
                }
            });
            syncJobThread.Start();
        }

        /// <summary>
        /// Same pattern as StartNewContactSyncJob, for mail jobs.
        /// </summary>
        public void StartNewMailSyncJob(int employeeID)
        {
            _logger.Trace($"[OMX] [Job Scheduler] Creating a new mail sync job for employee with ID {employeeID}.");

            if (_mailSyncJobs == null)
            {
                var newthreadSafeDictionary = new ThreadSafeDictionary<int, MailSyncJob>();
                _mailSyncJobs = newthreadSafeDictionary;
            }

            var syncJobThread = new Thread(() =>
            {
                lock (_startLock)
                {
                    if (_mailSyncJobs == null || (_mailSyncJobs.IsInCollection(employeeID) && _mailSyncJobs[employeeID].HasJobStarted)) return;
                    var mailSyncJob = new MailSyncJob(_loggerFactory, _jobFactory, _transportListener, _employeeService, _exchangeServiceManagement, _exchangeEmailModule, employeeID);
                    _mailSyncJobs.AddToCollection(employeeID, mailSyncJob);

                    _mailSyncJobs[employeeID].Start();
                }
            });
            syncJobThread.Start();
        }

        /// <summary>
        /// Same pattern as StartNewContactSyncJob, for task jobs.
        /// </summary>
        public void StartNewTaskSyncJob(int employeeID)
        {
            _logger.Trace($"[OMX] [Job Scheduler] Creating new task sync job for employee with ID {employeeID}.");

            if (_taskSyncJobs == null)
            {
                var newthreadSafeDictionary = new ThreadSafeDictionary<int, TaskSyncJob>();
                _taskSyncJobs = newthreadSafeDictionary;
            }

            var syncJobThread = new Thread(() =>
            {
                lock (_startLock)
                {
                    if (_taskSyncJobs == null || (_taskSyncJobs.IsInCollection(employeeID) && _taskSyncJobs[employeeID].HasJobStarted)) return;
                    var taskSyncJob = new TaskSyncJob(_loggerFactory, _jobFactory, _transportListener, _employeeService, _exchangeServiceManagement, _exchangeTaskModule, employeeID);
                    _taskSyncJobs.AddToCollection(employeeID, taskSyncJob);

                    _taskSyncJobs[employeeID].Start();
                }
            });
            syncJobThread.Start();
        }

        #endregion

        #region Stop Jobs

        /// <summary>
        /// After this call, the dictionaries and check jobs are null until StartAllJobs recreates
        /// them. StartNew threads still waiting on the lock then find null and add nothing.
        /// </summary>
        public void StopAllJobs()
        {
            _logger.Trace("[OMX] [Job Scheduler] Canceling all sync jobs.");

            #region Stop general jobs

            // The two check jobs are stopped before the lock is taken, and their fields are nulled
            // only after all per-employee jobs are stopped.
            _checkEmployeesExchangeAuthenticationJob.Stop();
            _checkSyncJobs.Stop();

            #endregion

            // Under the lock that the start threads take, so that none of them adds (or starts) a job
            // between the stops and the nulling below.
            lock (_startLock)
            {
                #region Stop employee-specific jobs

                // Each job is stopped under the lock, so no start thread can add or start a job
                // between these stops and the nulling below.
                foreach (var job in _contactSyncJobs.Values)
                {
                    job.Stop();
                }

                foreach (var job in _calendarSyncJobs.Values)
                {
                    job.Stop();
                }

                foreach (var job in _mailSyncJobs.Values)
                {
                    job.Stop();
                }

                foreach (var job in _taskSyncJobs.Values)
                {
                    job.Stop();
                }

                #endregion

                #region Null the jobs

                // Setting the fields to null makes
                // IsCheckEmployeesExchangeAuthenticationJobRunning and
                // HasCheckEmployeesExchangeAuthenticationJobStarted return false from now on.
                _checkEmployeesExchangeAuthenticationJob = null;
                _checkSyncJobs = null;

                // A null dictionary is what the start threads test for to add nothing.
                _contactSyncJobs = null;
                _calendarSyncJobs = null;
                _mailSyncJobs = null;
                _taskSyncJobs = null;

                #endregion
            }
        }

        /// <summary>
        /// Stops and removes every kind of job one employee has, skipping any dictionary that is
        /// null or has no entry for the ID. It does not take _startLock.
        /// </summary>
        public void StopAllJobs(int employeeID)
        {
            _logger.Trace($"[OMX] [Job Scheduler] Canceling all sync jobs for employee with ID: {employeeID} if necessary");

            //Contact Sync Job
            if ((_contactSyncJobs != null) && _contactSyncJobs.IsInCollection(employeeID))
            {
                // The job is stopped before its entry is removed; once removed, a later StartNew
                // or CheckJobsForEmployee sees no entry and can start a fresh job.
                _contactSyncJobs[employeeID].Stop();
                _contactSyncJobs.RemoveFromCollection(employeeID);
            }
            //Calendar Sync Job
            if ((_calendarSyncJobs != null) && _calendarSyncJobs.IsInCollection(employeeID))
            {
                _calendarSyncJobs[employeeID].Stop();
                _calendarSyncJobs.RemoveFromCollection(employeeID);
            }
            //Mail Sync Job
            if ((_mailSyncJobs != null) && _mailSyncJobs.IsInCollection(employeeID))
            {
                _mailSyncJobs[employeeID].Stop();
                _mailSyncJobs.RemoveFromCollection(employeeID);
            }
            //Task Sync Job
            if ((_taskSyncJobs != null) && _taskSyncJobs.IsInCollection(employeeID))
            {
                _taskSyncJobs[employeeID].Stop();
                _taskSyncJobs.RemoveFromCollection(employeeID);
            }
        }

        /// <summary>
        /// Stops and removes one employee's contact job; when there is no entry, it only logs.
        /// Removing the entry lets a later start add a new job for the same ID.
        /// </summary>
        public void StopContactSyncJob(int employeeID)
        {
            _logger.Trace("[OMX] [Job Scheduler] Cancel contact sync job requested. Checking if employee has a contact job to remove.");
            if (_contactSyncJobs.IsInCollection(employeeID))
            {
                _logger.Trace($"[OMX] [Job Scheduler] Canceling contact sync job for employee with ID {employeeID}");
                _contactSyncJobs[employeeID].Stop();
                _contactSyncJobs.RemoveFromCollection(employeeID);
            }
        }

        /// <summary>
        /// Same steps as StopContactSyncJob, for calendar jobs.
        /// </summary>
        public void StopCalendarSyncJob(int employeeID)
        {
            _logger.Trace("[OMX] [Job Scheduler] Cancel calendar sync job requested. Checking if employee has a calendar job to remove.");
            if (_calendarSyncJobs.IsInCollection(employeeID))
            {
                _logger.Trace($"[OMX] [Job Scheduler] Canceling calendar sync job for employee with ID {employeeID}");
                _calendarSyncJobs[employeeID].Stop();
                _calendarSyncJobs.RemoveFromCollection(employeeID);
            }
        }

        /// <summary>
        /// Same steps as StopContactSyncJob, for task jobs.
        /// </summary>
        public void StopTaskSyncJob(int employeeID)
        {
            _logger.Trace("[OMX] [Job Scheduler] Cancel task sync job requested. Checking if employee has a task job to remove.");
            if (_taskSyncJobs.IsInCollection(employeeID))
            {
                _logger.Trace($"[OMX] [Job Scheduler] Canceling task sync job for employee with ID {employeeID}");
                _taskSyncJobs[employeeID].Stop();
                _taskSyncJobs.RemoveFromCollection(employeeID);
            }
        }

        /// <summary>
        /// Same steps as StopContactSyncJob, for mail jobs.
        /// </summary>
        public void StopMailSyncJob(int employeeID)
        {
            _logger.Trace("[OMX] [Job Scheduler] Cancel mail sync job requested. Checking if employee has a mail job to remove.");
            if (_mailSyncJobs.IsInCollection(employeeID))
            {
                _logger.Trace($"[OMX] [Job Scheduler] Canceling mail sync job for employee with ID {employeeID}");
                _mailSyncJobs[employeeID].Stop();
                _mailSyncJobs.RemoveFromCollection(employeeID);
            }
        }

        #endregion

        #region Additional Control Operations

        /// <summary>
        /// False both before the start thread has assigned the job and after StopAllJobs has nulled
        /// it, as well as while the job reports it is not running.
        /// </summary>
        public bool IsCheckEmployeesExchangeAuthenticationJobRunning()
        {
            _logger.Trace("[Job Scheduler] Checking if the check employee authentication job is running.");
            return (_checkEmployeesExchangeAuthenticationJob != null && _checkEmployeesExchangeAuthenticationJob.IsJobCurrentlyRunning);
        }

        /// <summary>
        /// False while the job is null, either not yet assigned or nulled by StopAllJobs, or when
        /// the job reports it has not started.
        /// </summary>
        public bool HasCheckEmployeesExchangeAuthenticationJobStarted()
        {
            _logger.Trace("[Job Scheduler] Checking if the check employee authentication job has started.");
            return (_checkEmployeesExchangeAuthenticationJob != null && _checkEmployeesExchangeAuthenticationJob.HasJobStarted);
        }

        /// <summary>
        /// Brings this employee's jobs in line with their four sync flags: it starts any job that
        /// is missing or has stopped itself and stops any job whose flag is off. Calling it repeatedly is harmless once
        /// the started jobs have been added.
        /// </summary>
        public void CheckJobsForEmployee(EmployeeModel employee)
        {
            var employeeID = employee.EmployeeID;

            // For example, with contact sync on and an entry whose HasJobStarted is false,
            // StartNewContactSyncJob is called. With contact sync off and an entry present, the
            // job is stopped and removed. Each of the four kinds is handled the same way,
            // independently.
            if (employee.ExchangeContactSyncEnabled)
            {
                if (!_contactSyncJobs.IsInCollection(employeeID) || !_contactSyncJobs[employeeID].HasJobStarted)
                {
                    _logger.Trace($"[Job Scheduler] Creating contact sync job for employee with ID: {employeeID}.");
                    // StartNewContactSyncJob returns before the job exists. A repeated check
                    // before its thread runs therefore calls it again, and the lock and the
                    // HasJobStarted test inside that thread then keep a second job from being
                    // added when the first has started.
                    StartNewContactSyncJob(employeeID);
                }
            }
            else
            {
                if (_contactSyncJobs.IsInCollection(employeeID))
                {
                    _logger.Trace($"[Job Scheduler] Stopping contact sync job for employee with ID: {employeeID}.");
                    StopContactSyncJob(employeeID);
                }
            }

            // Same rule as the contact block, for calendar jobs.
            if (employee.ExchangeCalendarSyncEnabled)
            {
                if (!_calendarSyncJobs.IsInCollection(employeeID) || !_calendarSyncJobs[employeeID].HasJobStarted)
                {
                    _logger.Trace($"[Job Scheduler] Creating calendar sync job for employee with ID: {employeeID}.");
                    StartNewCalendarSyncJob(employeeID);
                }
            }
            else
            {
                if (_calendarSyncJobs.IsInCollection(employeeID))
                {
                    _logger.Trace($"[Job Scheduler] Stopping calendar sync job for employee with ID: {employeeID}.");
                    StopCalendarSyncJob(employeeID);
                }
            }

            // Same rule as the contact block, for mail jobs.
            if (employee.ExchangeMailSyncEnabled)
            {
                if (!_mailSyncJobs.IsInCollection(employeeID) || !_mailSyncJobs[employeeID].HasJobStarted)
                {
                    _logger.Trace($"[Job Scheduler] Creating mail sync job for employee with ID: {employeeID}.");
                    StartNewMailSyncJob(employeeID);
                }
            }
            else
            {
                if (_mailSyncJobs.IsInCollection(employeeID))
                {
                    _logger.Trace($"[Job Scheduler] Stopping mail sync job for employee with ID: {employeeID}.");
                    StopMailSyncJob(employeeID);
                }
            }

            // Same rule as the contact block, for task jobs.
            if (employee.ExchangeTaskSyncEnabled)
            {
                if (!_taskSyncJobs.IsInCollection(employeeID) || !_taskSyncJobs[employeeID].HasJobStarted)
                {
                    _logger.Trace($"[Job Scheduler] Creating task sync job for employee with ID: {employeeID}.");
                    StartNewTaskSyncJob(employeeID);
                }
            }
            else
            {
                if (_taskSyncJobs.IsInCollection(employeeID))
                {
                    _logger.Trace($"[Job Scheduler] Stopping task sync job for employee with ID: {employeeID}.");
                    StopTaskSyncJob(employeeID);
                }
            }
        }

        #endregion
    }
}
