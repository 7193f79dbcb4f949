using Ninject;
using AlneBex.Client.Transport;
using AlneBex.ServiceModel.Transport;
using AlneBex.ServiceModel.Transport.OMX.Helper_Classes;
using AlneBex.ServiceModel.Transport.OMX.ToClient;
using AlneBex.ServiceModel.Transport.OMX.ToService;
using AlroLor.Module.Exchange_Web_Service;
using AlroLor.Module.Jobs;
using AlroLor.Module.Services;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace AlroLor.Module.Transport
{
    /// <summary>
    /// Routes transport messages by label to the module's handlers. Each recognised label starts
    /// its work on a thread-pool task and returns at once, so replies reach the client later
    /// through the transport queue and in no fixed order.
    /// </summary>
    public class OMXTransportMessageHandler : ITransportMessageHandler
    {
        private readonly Common.Logging.ILog _logger;
        private readonly IExchangeServiceManagement _exchangeServiceManagement;
        private readonly IExchangeJobScheduler _exchangeJobScheduler;
        private readonly IEmployeeService _employeeService;

        /// <summary>
        /// The logger is keyed to the runtime type, so a subclass logs under its own name. The
        /// other dependencies are stored as given, with no null checks.
        /// </summary>
        public OMXTransportMessageHandler(Common.Logging.ILoggerFactoryAdapter loggerFactory ,IExchangeServiceManagement exchangeServiceManagement, IExchangeJobScheduler exchangeJobScheduler, IEmployeeService employeeService)
        {
            _logger = loggerFactory.GetLogger(this.GetType());
            this._exchangeServiceManagement = exchangeServiceManagement;
            this._exchangeJobScheduler = exchangeJobScheduler;
            this._employeeService = employeeService;
        }

        /// <summary>
        /// Returns true as soon as a label matches, before the work has run. An exception inside
        /// the started task is not rethrown here, and no reply is sent for it. A label that
        /// matches nothing returns false, which leaves the message for another handler.
        /// </summary>
        public bool Handle(TransportMessage message, ITransportQueue transportQueue)
        {
            // Check if the message from the service is for OMX.
            _logger.Trace("[OMX Transport Message Handler] Checking if recieved message needs to be handled by OMX.");

            // Message is for testing connection to exchange for all employees.
            if (message.MessageLabel == "GetEmployeesStatusConnectionToExchangeMessage")
            {
                // The "as" cast gives null if the payload type doesn't match the label. That null
                // then fails inside the task, not on the queue thread.
                _logger.Trace("[OMX Transport Message Handler] Message is for OMX. Getting auth status to Exchange for the requested employees.");

                // Run the operation on a different thread as to not clog the main queue thread.
                Task.Run(() => HandleGetExchangeConnectionStatusForAllEmployeesMessage(message as TransportMessage<GetEmployeesStatusConnectionToExchangeMessage>, transportQueue))
                    .ContinueWith(t => _logger.Error("[OMX Transport Message Handler] Getting auth status to Exchange for the requested employees failed.", t.Exception), TaskContinuationOptions.OnlyOnFaulted);
                // Claims the message even though the reply is only queued after the task finishes.
                return true;
            }

            // Message is for testing connection to exchange for a specific employee.
            if (message.MessageLabel == "TestEmployeeConnectionToExchangeMessage")
            {
                _logger.Trace("[OMX Transport Message Handler] Message is for OMX. Testing connection to Exchange for requested employee.");

                // Run the operation on a different thread as to not clog the main queue thread.
                Task.Run(() => HandleGetExchangeConnectionStatusForSpecificEmployeeMessage(message as TransportMessage<TestEmployeeConnectionToExchangeMessage>, transportQueue))
                    .ContinueWith(t => _logger.Error("[OMX Transport Message Handler] Testing connection to Exchange for requested employee failed.", t.Exception), TaskContinuationOptions.OnlyOnFaulted);
                return true;
            }

            // Message is for testing connection to exchange for a specific/current employee on home load.
            if (message.MessageLabel == "GetSpecficEmployeeStatusConnectionToExchangeForHomeLoadMessage")
            {
                _logger.Trace("[OMX Transport Message Handler] Message is for OMX. Getting auth status to Exchange for requested employee.");

                // Run the operation on a different thread as to not clog the main queue thread.
                Task.Run(() => HandleGetExchangeConnectionStatusForSpecificEmployeeMessageOnHomeLoad(message as TransportMessage<GetSpecficEmployeeStatusConnectionToExchangeForHomeLoadMessage>, transportQueue))
                    .ContinueWith(t => _logger.Error("[OMX Transport Message Handler] Getting auth status to Exchange for requested employee failed.", t.Exception), TaskContinuationOptions.OnlyOnFaulted);
                return true;
            }

            // Message is for getting all contact folders.
            if (message.MessageLabel == "GetAllContactFolders")
            {
                _logger.Trace("[OMX Transport Message Handler] Message is for OMX. Getting all contact folders.");

                // Run the operation on a different thread as to not clog the main queue thread.
                Task.Run(() => HandleGetAllContactFoldersMessage(message as TransportMessage<GetAllContactFoldersMessage>, transportQueue))
                    .ContinueWith(t => _logger.Error("[OMX Transport Message Handler] Getting all contact folders failed.", t.Exception), TaskContinuationOptions.OnlyOnFaulted);
                return true;
            }

            // Message is for getting all calendar folders.
            if (message.MessageLabel == "GetAllCalendarFolders")
            {
                _logger.Trace("[OMX Transport Message Handler] Message is for OMX. Getting all calendar folders.");

                // Run the operation on a different thread as to not clog the main queue thread.
                Task.Run(() => HandleGetAllCalendarFoldersMessage(message as TransportMessage<GetAllCalendarFoldersMessage>, transportQueue))
                    .ContinueWith(t => _logger.Error("[OMX Transport Message Handler] Getting all calendar folders failed.", t.Exception), TaskContinuationOptions.OnlyOnFaulted);
                return true;
            }

            // Message is for getting all mail folders.
            if (message.MessageLabel == "GetAllMailFolders")
            {
                _logger.Trace("[OMX Transport Message Handler] Message is for OMX. Getting all mail folders.");

                // Run the operation on a different thread as to not clog the main queue thread.
                Task.Run(() => HandleGetAllMailFoldersMessage(message as TransportMessage<GetAllMailFoldersMessage>, transportQueue))
                    .ContinueWith(t => _logger.Error("[OMX Transport Message Handler] Getting all mail folders failed.", t.Exception), TaskContinuationOptions.OnlyOnFaulted);
                return true;
            }

            // Message is for getting all task folders.
            if (message.MessageLabel == "GetAllTaskFolders")
            {
                _logger.Trace("[OMX Transport Message Handler] Message is for OMX. Getting all task folders.");

                // Run the operation on a different thread as to not clog the main queue thread.
                Task.Run(() => HandleGetAllTaskFoldersMessage(message as TransportMessage<GetAllTaskFoldersMessage>, transportQueue))
                    .ContinueWith(t => _logger.Error("[OMX Transport Message Handler] Getting all task folders failed.", t.Exception), TaskContinuationOptions.OnlyOnFaulted);
                return true;
            }

            // Message is for toggling contact sync status.
            if (message.MessageLabel == "ToggleContactSyncMessage")
            {
                // Toggle handlers get no queue, so the client never receives a reply or
                // confirmation for a toggle.
                _logger.Trace("[OMX Transport Message Handler] Message is for OMX. Toggling contact sync status.");

                // Run the task on a different thread as to not clog the main queue thread.
                Task.Run(() => HandleToggleContactSyncMessage(message as TransportMessage<ToggleContactSyncMessage>))
                    .ContinueWith(t => _logger.Error("[OMX Transport Message Handler] Toggling contact sync status failed.", t.Exception), TaskContinuationOptions.OnlyOnFaulted);
                return true;
            }

            // Message is for toggling calendar sync status.
            if (message.MessageLabel == "ToggleCalendarSyncMessage")
            {
                _logger.Trace("[OMX Transport Message Handler] Message is for OMX. Toggling calendar sync status.");

                // Run the task on a different thread as to not clog the main queue thread.
                Task.Run(() => HandleToggleCalendarSyncMessage(message as TransportMessage<ToggleCalendarSyncMessage>))
                    .ContinueWith(t => _logger.Error("[OMX Transport Message Handler] Toggling calendar sync status failed.", t.Exception), TaskContinuationOptions.OnlyOnFaulted);
                return true;
            }

            // Message is for toggling mail sync status.
            if (message.MessageLabel == "ToggleMailSyncMessage")
            {
                _logger.Trace("[OMX Transport Message Handler] Message is for OMX. Toggling mail sync status.");

                // Run the task on a different thread as to not clog the main queue thread.
                Task.Run(() => HandleToggleMailSyncMessage(message as TransportMessage<ToggleMailSyncMessage>))
                    .ContinueWith(t => _logger.Error("[OMX Transport Message Handler] Toggling mail sync status failed.", t.Exception), TaskContinuationOptions.OnlyOnFaulted);
                return true;
            }

            // Message is for toggling task sync status.
            if (message.MessageLabel == "ToggleTaskSyncMessage")
            {
                _logger.Trace("[OMX Transport Message Handler] Message is for OMX. Toggling task sync status.");

                // Run the task on a different thread as to not clog the main queue thread.
                Task.Run(() => HandleToggleTaskSyncMessage(message as TransportMessage<ToggleTaskSyncMessage>))
                    .ContinueWith(t => _logger.Error("[OMX Transport Message Handler] Toggling task sync status failed.", t.Exception), TaskContinuationOptions.OnlyOnFaulted);
                return true;
            }

            // Message is for stopping all jobs for a certain employee.
            if (message.MessageLabel == "StopAllJobsForCertainEmployeeMessage")
            {
                // Stopping all jobs also resets the cached connection entry. See
                // HandleStopAllJobsForCertainEmployeeMessage.
                _logger.Trace("[OMX Transport Message Handler] Message is for OMX. Stopping all jobs for requested employee.");

                // Run the task on a different thread as to not clog the main queue thread.
                Task.Run(() => HandleStopAllJobsForCertainEmployeeMessage(message as TransportMessage<StopAllJobsForCertainEmployeeMessage>))
                    .ContinueWith(t => _logger.Error("[OMX Transport Message Handler] Stopping all jobs for requested employee failed.", t.Exception), TaskContinuationOptions.OnlyOnFaulted);
                return true;
            }

            // Reached only when no label above matched exactly. Label comparison is ordinal and
            // case-sensitive.
            _logger.Trace("[OMX Transport Message Handler] Message not for OMX.");
            return false;
        }

        /// <summary>
        /// Reports the cached status for each requested id and never contacts the server, so it
        /// answers fast even for many employees. An id not yet known gets a fresh default entry
        /// first, so every requested id appears in the reply. An empty id list sends back an empty
        /// list.
        /// </summary>
        public void HandleGetExchangeConnectionStatusForAllEmployeesMessage(TransportMessage<GetEmployeesStatusConnectionToExchangeMessage> testEmployeesConnectionToExchangeMessage, ITransportQueue transportQueue)
        {
            // Initialize EmployeesAuthenticationStatusToExchage variable.
            List<EmployeeAuthenticationStatusToExchange> employeesAuthenticationStatusToExchange = new List<EmployeeAuthenticationStatusToExchange>();

            // Loop through the enmployee ids that were requested.
            foreach (int id in testEmployeesConnectionToExchangeMessage.Message.EmployeeIDs)
            {
                // Each requested id is looked up once, including duplicates, so a duplicate id
                // appears twice in the reply.
                _logger.Trace($"[OMX Transport Message Handler] Getting auth status to Exchange for employee with ID = {id}.");

                // Create an entry for the employee if it's not found.
                if (!_exchangeServiceManagement.exchangeServices.ContainsKey(id))
                {
                    // Add the employee to the dictionary.
                    _exchangeServiceManagement.exchangeServices.AddToCollection(id, new EmployeeExchangeInformation());
                }

                // Add to the list the employee id and auth status for the current iterated employee. 
                employeesAuthenticationStatusToExchange.Add(new EmployeeAuthenticationStatusToExchange(id, _exchangeServiceManagement.exchangeServices[id].EmployeeExchangeAuthenticationStatus));
            }

            // Send back to OT the connection test results.
            _logger.Trace($"[OMX Transport Message Handler] Sending auth status back to OT for requested employees.");
            // One reply covers all ids. It is sent after the loop, so an exception on any id means
            // the client gets nothing.
            transportQueue.EnqueueMessage(new TransportMessage<ReturnEmployeesStatusConnectionToExchangeMessage>
            {
                To = AlneBex.ServiceModel.Transport.TransportClientType.Client, // Send it to the client.
                RespondBackTo = testEmployeesConnectionToExchangeMessage.RespondBackTo, // The app the message is destined for.
                Message = new ReturnEmployeesStatusConnectionToExchangeMessage() { EmployeesAuthenticationStatusToExchange = employeesAuthenticationStatusToExchange } // The message body.
            });
        }

        /// <summary>
        /// Unlike the home-load and all-employees handlers, this one actually builds a new Exchange
        /// service for the employee. It then returns the fresh result instead of the cached status.
        /// </summary>
        public void HandleGetExchangeConnectionStatusForSpecificEmployeeMessage(TransportMessage<TestEmployeeConnectionToExchangeMessage> testSpecificEmployeeConnectionToExchangeMessage, ITransportQueue transportQueue)
        {
            // Get the service ID from the service.
            int id = testSpecificEmployeeConnectionToExchangeMessage.Message.ExchangeEmployeeID;

            // Initialize the result.
            int result = 2;
            
            // Only add an entry to the dictionary if the employee is not found.
            _logger.Trace($"[OMX Transport Message Handler] Testing Exchange connection for employee with ID = {id}.");
            // Guarantees the entry exists before CreateExchangeServiceForEmployee runs, which may
            // rely on it for this id.
            if (!_exchangeServiceManagement.exchangeServices.ContainsKey(id))
            {
                // Add the employee to the dictionary.
                _exchangeServiceManagement.exchangeServices.AddToCollection(id, new EmployeeExchangeInformation());
            }

            // If no employee matches, the company lookup below dereferences a null result and the
            // task faults without sending a reply.
            var getEmployeeRequest2 = _employeeService.GetEmployee(x => x.EmployeeID == id);

            // Load the token cache for the service's company.
            this._exchangeServiceManagement.LoadExchangeTokenCache(f => f.CompanyID == getEmployeeRequest2.CompanyID);

            // Assemble the login credentials for the service (username , password).
            EmployeeEWSLoginCredentials serviceCredentials = this._exchangeServiceManagement.AssembleEmployeeLoginCredentials(getEmployeeRequest2);

            // Create an exchange service instance for the employee.
            result = this._exchangeServiceManagement.CreateExchangeServiceForEmployee(getEmployeeRequest2, serviceCredentials);

            // Update the employee data.
            this._employeeService.UpdateEmployee(getEmployeeRequest2);

            // Send back to OT the connection test results.
            _logger.Trace($"[OMX Transport Message Handler] Sending auth status back to OT.");
            // The status sent back comes from the create call, not from the dictionary entry.
            transportQueue.EnqueueMessage(new TransportMessage<ReturnTestEmployeeConnectionToExchangeMessage>
            {
                To = AlneBex.ServiceModel.Transport.TransportClientType.Client, // Send it to the client.
                RespondBackTo = testSpecificEmployeeConnectionToExchangeMessage.RespondBackTo, // The app the message is destined for.
                Message = new ReturnTestEmployeeConnectionToExchangeMessage() { EmployeeAuthenticationStatusToExchange = new EmployeeAuthenticationStatusToExchange(id, result)} // The message body.
            });
        }

        /// <summary>
        /// Reads only the cached status, with no server round trip, which keeps the home screen
        /// load cheap. An employee seen for the first time gets the default status of a new
        /// EmployeeExchangeInformation.
        /// </summary>
        public void HandleGetExchangeConnectionStatusForSpecificEmployeeMessageOnHomeLoad(TransportMessage<GetSpecficEmployeeStatusConnectionToExchangeForHomeLoadMessage> testSpecificEmployeeConnectionToExchangeMessage, ITransportQueue transportQueue)
        {
            // Get the service ID from the service.
            int id = testSpecificEmployeeConnectionToExchangeMessage.Message.EmployeeID;
            
            // Only add an entry to the dictionary if the employee is not found ("exchangeServices")
            _logger.Trace($"[OMX Transport Message Handler] Getting auth status to Exchange for employee with ID = {id}.");
            // Ensures the indexer below finds the entry.
            if (!_exchangeServiceManagement.exchangeServices.ContainsKey(id))
            {
                // Add the employee to the dictionary.
                _exchangeServiceManagement.exchangeServices.AddToCollection(id, new EmployeeExchangeInformation());
            }

            // Initialize the result.
            // Keep the initial result from the dictionary.
            EmployeeAuthenticationStatusToExchange result = new EmployeeAuthenticationStatusToExchange(id, _exchangeServiceManagement.exchangeServices[id].EmployeeExchangeAuthenticationStatus);

            // Send back to OT the connection test results.
            _logger.Trace($"[OMX Transport Message Handler] Sending auth status back to OT.");
            transportQueue.EnqueueMessage(new TransportMessage<ReturnSpecificEmployeeStatusConnectionMessageForHomeLoad>
            {
                To = AlneBex.ServiceModel.Transport.TransportClientType.Client, // Send it to the client.
                RespondBackTo = testSpecificEmployeeConnectionToExchangeMessage.RespondBackTo, // The app the message is destined for.
                Message = new ReturnSpecificEmployeeStatusConnectionMessageForHomeLoad() { EmployeeAuthenticationStatusToExchange = result } // The message body.
            });
        }

        /// <summary>
        /// The same four-step pattern is used for contact, calendar, mail and task folders: test
        /// the connection, save the employee, list the folders only when the result is 4, then
        /// force the result to 6 when no folders came back. The client therefore gets 6 both for a
        /// failed connection and for a mailbox with no folders of that type.
        /// </summary>
        public void HandleGetAllContactFoldersMessage(TransportMessage<GetAllContactFoldersMessage> getAllContactFoldersMessage, ITransportQueue transportQueue)
        {
            // Initialize the authentication status and contact folders list.
            Dictionary<string, string> folders = new Dictionary<string, string>();

            // Fetch the employee.
            int employeeID = getAllContactFoldersMessage.Message.EmployeeID;
            // A missing employee makes the calls below fail and no reply is sent.
            var getEmployeeRequest = _employeeService.GetEmployee(x => x.EmployeeID == employeeID);
            
            // Assemble the login credentials for the service (username , password).
            EmployeeEWSLoginCredentials employeeCredentials = this._exchangeServiceManagement.AssembleEmployeeLoginCredentials(getEmployeeRequest);

            // Test the service's exchange connection and grab the connection status; authenticated or not.
            _logger.Trace($"[OMX Transport Message Handler] Testing Exchange connection for employee with ID = {employeeID}.");
            // Tests the connection for this request instead of using the cached status, so the
            // folder list reflects the current credentials.
            int result = this._exchangeServiceManagement.TestEmployeeConnectionToExchange(getEmployeeRequest, employeeCredentials);
            // Saved whatever the outcome of the test.
            this._employeeService.UpdateEmployee(getEmployeeRequest);

            // If the connection test was successfull , get all contact folders for the service.
            if (result == 4)
            {
                _logger.Trace($"[OMX Transport Message Handler] Getting all contact folders for employee.");
                // Assumes the test left a usable service under this id. Only the result value 4
                // reaches this line.
                var service = this._exchangeServiceManagement.exchangeServices[employeeID].EmployeeExchangeService;
                // Keys and values are the pairs that GenerateEWSPaths builds from the folders
                // found. A result of 4 with no folders still ends as 6 below.
                folders = OMXUtility.GenerateEWSPaths(this._exchangeServiceManagement.GetAllDesiredFolders(service, OMXUtility.FolderType.Contacts));
            }

            // If no folders were found , return an authentication error.
            if (folders.Count == 0)
            {
                _logger.Trace($"[OMX Transport Message Handler] No contact folders found. Changing auth status to authentication failure.");
                // This overrides any earlier result, including a non-4 failure code, so the client
                // sees only 6 in that case.
                result = 6;
            }

            // Send back to the service all contact folders in his Exchange account, if any.
            _logger.Trace($"[OMX Transport Message Handler] Sending back all contact folders for the employee if any.");
            transportQueue.EnqueueMessage(new TransportMessage<ReturnAllContactFoldersMessage>
            {
                To = AlneBex.ServiceModel.Transport.TransportClientType.Client, // Send it to the client.
                RespondBackTo = getAllContactFoldersMessage.RespondBackTo, // The app the message is destined for.
                Message = new ReturnAllContactFoldersMessage() { ContactFolders = folders, AuthenticationStatus = result } // The message body.

            });

        }

        /// <summary>
        /// True starts a contact sync job and any other value stops it. Whether a repeated start
        /// creates a second job is up to the scheduler. Nothing is sent back to the client.
        /// </summary>
        public void HandleToggleContactSyncMessage(TransportMessage<ToggleContactSyncMessage> toggleContactSyncMessage)
        {
            // Get the service ID from the service.
            int employeeID = toggleContactSyncMessage.Message.EmployeeID;

            // Determine if they enabled sync or not.
            _logger.Trace($"[OMX Transport Message Handler] Toggling contact sync status for employee with ID = {employeeID}.");
            // Comparing with true also treats a nullable false or null as a stop.
            if (toggleContactSyncMessage.Message.ContactSyncEnabled == true)
            {
                // Start new job.
                _exchangeJobScheduler.StartNewContactSyncJob(employeeID);
            }
            else
            {
                _exchangeJobScheduler.StopContactSyncJob(employeeID);
            }
        }

        /// <summary>
        /// Same flow as contact folders, but for the calendar folder type.
        /// </summary>
        public void HandleGetAllCalendarFoldersMessage(TransportMessage<GetAllCalendarFoldersMessage> getAllCalendarFoldersMessage, ITransportQueue transportQueue)
        {
            // Initialize the authentication status and calendar folders list.
            Dictionary<string, string> folders = new Dictionary<string, string>();
            int result;

            // Fetch the employee.
            int employeeID = getAllCalendarFoldersMessage.Message.EmployeeID;
            var getEmployeeRequest = _employeeService.GetEmployee(x => x.EmployeeID == employeeID);

            // Assemble the login credentials for the service (username , password).
            EmployeeEWSLoginCredentials employeeCredentials = this._exchangeServiceManagement.AssembleEmployeeLoginCredentials(getEmployeeRequest);

            // Test the service's exchange connection and grab the connection status; authenticated or not.
            _logger.Trace($"[OMX Transport Message Handler] Testing Exchange connection for employee with ID = {employeeID}.");
            // The connection is tested again for this request, so an earlier cached result is
            // ignored.
            result = this._exchangeServiceManagement.TestEmployeeConnectionToExchange(getEmployeeRequest, employeeCredentials);
            this._employeeService.UpdateEmployee(getEmployeeRequest);

            // If the connection test was successfull , get all calendar folders for the service.
            if (result == 4)
            {
                _logger.Trace($"[OMX Transport Message Handler] Getting all calendar folders for employee.");
                // Only reached on result 4, where a service is expected under this id.
                var service = this._exchangeServiceManagement.exchangeServices[employeeID].EmployeeExchangeService;
                folders = OMXUtility.GenerateEWSPaths(this._exchangeServiceManagement.GetAllDesiredFolders(service, OMXUtility.FolderType.Calendar));
            }

            // If no folders were found , return an authentication error.
            if (folders.Count == 0)
            {
                _logger.Trace($"[OMX Transport Message Handler] No calendar folders found. Changing auth status to authentication failure.");
                // An empty calendar list is reported with the same code as a failed connection.
                result = 6;
            }

            // Send back to the service all calendar folders in his Exchange account, if any.
            _logger.Trace($"[OMX Transport Message Handler] Sending back all calendar folders for the employee if any.");
            transportQueue.EnqueueMessage(new TransportMessage<ReturnAllCalendarFoldersMessage>
            {
                To = AlneBex.ServiceModel.Transport.TransportClientType.Client, // Send it to the client.
                RespondBackTo = getAllCalendarFoldersMessage.RespondBackTo, // The app the message is destined for.
                Message = new ReturnAllCalendarFoldersMessage() { CalendarFolders = folders, AuthenticationStatus = result } // The message body.

            });
        }

        /// <summary>
        /// True starts the calendar sync job, anything else stops it. No reply is sent.
        /// </summary>
        public void HandleToggleCalendarSyncMessage(TransportMessage<ToggleCalendarSyncMessage> toggleCalendarSyncMessage)
        {
            // Get the service ID from the service.
            int employeeID = toggleCalendarSyncMessage.Message.EmployeeID;

            // Determine if they enabled sync or not.
            _logger.Trace($"[OMX Transport Message Handler] Toggling calendar sync status for employee with ID = {employeeID}.");
            if (toggleCalendarSyncMessage.Message.CalendarSyncEnabled == true)
            {
                // Start new job.
                _exchangeJobScheduler.StartNewCalendarSyncJob(employeeID);
            }
            else
            {
                _exchangeJobScheduler.StopCalendarSyncJob(employeeID);
            }
        }

        /// <summary>
        /// Besides folders, this also reports whether document storage can be reached. Attachments
        /// from mail are stored there.
        /// </summary>
        public void HandleGetAllMailFoldersMessage(TransportMessage<GetAllMailFoldersMessage> getAllMailFoldersMessage, ITransportQueue transportQueue)
        {
            // Initialize the authentication status and mail folders list.
            Dictionary<string, string> folders = new Dictionary<string, string>();
            int result;
            string errorMessage;
            bool canAccessDMS;

            // Fetch the employee.
            int employeeID = getAllMailFoldersMessage.Message.EmployeeID;
            var getEmployeeRequest = _employeeService.GetEmployee(x => x.EmployeeID == employeeID);

            // Assemble the login credentials for the service (username , password).
            EmployeeEWSLoginCredentials employeeCredentials = this._exchangeServiceManagement.AssembleEmployeeLoginCredentials(getEmployeeRequest);

            // Test the service's exchange connection and grab the connection status; authenticated or not.
            _logger.Trace($"[OMX Transport Message Handler] Testing Exchange connection for employee with ID = {employeeID}.");
            // Saved after the test, as in the other folder handlers.
            result = this._exchangeServiceManagement.TestEmployeeConnectionToExchange(getEmployeeRequest, employeeCredentials);
            this._employeeService.UpdateEmployee(getEmployeeRequest);

            // If the connection test was successful, get all mail folders for the service.
            if (result == 4)
            {
                _logger.Trace($"[OMX Transport Message Handler] Getting all mail folders for employee.");
                // Only reached on result 4.
                var service = this._exchangeServiceManagement.exchangeServices[employeeID].EmployeeExchangeService;
                folders = OMXUtility.GenerateEWSPaths(this._exchangeServiceManagement.GetAllDesiredFolders(service, OMXUtility.FolderType.Mail));
            }

            // Check if DMS for this employee is accessible to store attachments.
            errorMessage = string.Empty;
            // The storage check runs whatever the Exchange result, so the client gets a storage
            // answer even when authentication failed. Any error text comes back through the ref
            // argument, and it stays empty if the call doesn't set it.
            canAccessDMS = _exchangeServiceManagement.IsDMSAccessible(getEmployeeRequest, ref errorMessage);

            // If no folders were found , return an authentication error.
            if (folders.Count == 0)
            {
                _logger.Trace($"[OMX Transport Message Handler] No mail folders found. Changing auth status to authentication failure.");
                // This changes only the Exchange status, while CanAccessDMS and ErrorMessage are
                // sent unchanged.
                result = 6;
            }

            // Send back to the service all mail folders in his Exchange account, if any.
            _logger.Trace($"[OMX Transport Message Handler] Sending back all mail folders for the employee if any.");
            // Both the folder result and the storage result travel in the same reply.
            transportQueue.EnqueueMessage(new TransportMessage<ReturnAllMailFoldersMessage>
            {
                To = AlneBex.ServiceModel.Transport.TransportClientType.Client, // Send it to the client.
                RespondBackTo = getAllMailFoldersMessage.RespondBackTo, // The app the message is destined for.
                Message = new ReturnAllMailFoldersMessage() { MailFolders = folders, AuthenticationStatus = result, CanAccessDMS = canAccessDMS, ErrorMessage = errorMessage } // The message body.

            });
        }

        /// <summary>
        /// True starts the mail sync job, anything else stops it. No reply is sent.
        /// </summary>
        public void HandleToggleMailSyncMessage(TransportMessage<ToggleMailSyncMessage> toggleMailSyncMessage)
        {
            // Get the service ID from the service.
            int employeeID = toggleMailSyncMessage.Message.EmployeeID;

            // Determine if they enabled sync or not.
            _logger.Trace($"[OMX Transport Message Handler] Toggling mail sync status for employee with ID = {employeeID}.");
            // Only an exact true starts the job.
            if (toggleMailSyncMessage.Message.MailSyncEnabled == true)
            {
                // Start new job.
                _exchangeJobScheduler.StartNewMailSyncJob(employeeID);
            }
            else
            {
                _exchangeJobScheduler.StopMailSyncJob(employeeID);
            }
        }

        /// <summary>
        /// Same flow as contact folders, but for the task folder type.
        /// </summary>
        public void HandleGetAllTaskFoldersMessage(TransportMessage<GetAllTaskFoldersMessage> getAllTaskFoldersMessage, ITransportQueue transportQueue)
        {
            // Initialize the authentication status and  folders list.
            Dictionary<string, string> folders = new Dictionary<string, string>();
            int result;

            // Fetch the employee.
            int employeeID = getAllTaskFoldersMessage.Message.EmployeeID;
            var getEmployeeRequest = _employeeService.GetEmployee(x => x.EmployeeID == employeeID);

            // Assemble the login credentials for the service (username , password).
            EmployeeEWSLoginCredentials employeeCredentials = this._exchangeServiceManagement.AssembleEmployeeLoginCredentials(getEmployeeRequest);

            // Test the service's exchange connection and grab the connection status; authenticated or not.
            _logger.Trace($"[OMX Transport Message Handler] Testing Exchange connection for employee with ID = {employeeID}.");
            // The status is tested fresh for each request.
            result = this._exchangeServiceManagement.TestEmployeeConnectionToExchange(getEmployeeRequest, employeeCredentials);
            this._employeeService.UpdateEmployee(getEmployeeRequest);

            // If the connection test was successfull , get all task folders for the service.
            if (result == 4)
            {
                _logger.Trace($"[OMX Transport Message Handler] Getting all task folders for employee.");
                // Only reached on result 4.
                var service = this._exchangeServiceManagement.exchangeServices[employeeID].EmployeeExchangeService;
                folders = OMXUtility.GenerateEWSPaths(this._exchangeServiceManagement.GetAllDesiredFolders(service, OMXUtility.FolderType.Tasks));
            }

            // If no folders were found , return an authentication error.
            if (folders.Count == 0)
            {
                _logger.Trace($"[OMX Transport Message Handler] No task folders found. Changing auth status to authentication failure.");
                // An empty task list is reported as the same code as a failed connection.
                result = 6;
            }

            // Send back to the service all task folders in his Exchange account, if any.
            _logger.Trace($"[OMX Transport Message Handler] Sending back all task folders for the employee if any.");
            transportQueue.EnqueueMessage(new TransportMessage<ReturnAllTaskFoldersMessage>
            {
                To = AlneBex.ServiceModel.Transport.TransportClientType.Client, // Send it to the client.
                RespondBackTo = getAllTaskFoldersMessage.RespondBackTo, // The app the message is destined for.
                Message = new ReturnAllTaskFoldersMessage() { TaskFolders = folders, AuthenticationStatus = result } // The message body.

            });

        }

        /// <summary>
        /// True starts the task sync job, anything else stops it. No reply is sent.
        /// </summary>
        public void HandleToggleTaskSyncMessage(TransportMessage<ToggleTaskSyncMessage> toggleTaskSyncMessage)
        {
            // Get the service ID from the service.
            int employeeID = toggleTaskSyncMessage.Message.EmployeeID;

            // Determine if they enabled sync or not.
            _logger.Trace($"[OMX Transport Message Handler] Toggling task sync status for employee with ID = {employeeID}.");
            if (toggleTaskSyncMessage.Message.TaskSyncEnabled == true)
            {
                // Start new job.
                _exchangeJobScheduler.StartNewTaskSyncJob(employeeID);
            }
            else
            {
                // Stopping is requested even if no job was ever started. How that case is handled
                // is up to the scheduler.
                _exchangeJobScheduler.StopTaskSyncJob(employeeID);
            }
        }

        /// <summary>
        /// Stops every sync job for one employee, then resets the cached connection entry. The next
        /// home-load or all-employees query reports status 3 until a connection test or folder
        /// request builds a new service.
        /// </summary>
        public void HandleStopAllJobsForCertainEmployeeMessage(TransportMessage<StopAllJobsForCertainEmployeeMessage> stopAllJobsForCertainEmployeeMessage)
        {
            // Get the service ID from the service.
            int employeeID = stopAllJobsForCertainEmployeeMessage.Message.EmployeeID;

            // Stop all jobs for that employee only.
            _logger.Trace($"[OMX Transport Message Handler] Stopping all jobs for employee with ID = {employeeID}.");
            // Jobs are stopped before the entry is reset, so a job that is still running doesn't
            // lose its service while active.
            _exchangeJobScheduler.StopAllJobs(employeeID);

            // Make sure that no connections are active in case the user has temporarly disabled entirely the mode and will re-enabled it at a later date.
            _exchangeServiceManagement.exchangeServices[employeeID] = new EmployeeExchangeInformation { EmployeeExchangeAuthenticationStatus = 3, EmployeeExchangeService = null, EmployeeExchangeVersion = Microsoft.Exchange.WebServices.Data.ExchangeVersion.Exchange2007_SP1, EmployeeExchangeServerURL = string.Empty, EmployeeExcahngeException = null };
        }

    }
}
