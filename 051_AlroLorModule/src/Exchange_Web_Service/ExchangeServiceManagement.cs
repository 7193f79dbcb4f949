using System;
using System.Collections.Generic;
using System.Linq;
using Common.Logging;
using Microsoft.Exchange.WebServices.Data;
using AlroLor.Module.Models;
using AlroLor.Module.Services;
using static LinqLayer.MyCompany;

namespace AlroLor.Module.Exchange_Web_Service
{
    /// <summary>
    /// Builds each employee's connection to Exchange from the employee's settings: the server address
    /// (fldExchangeServerURL), the login with its password, or an OAuth token that acts for the login's mailbox.
    /// </summary>
    public class ExchangeServiceManagement : IExchangeServiceManagement
    {
        private readonly ILog _logger;
        private readonly IEWSTraceListener _traceListener;
        private readonly IDocumentService _documentService;
        private readonly IMyCompany2Service _myCompany2Service;
        private readonly ThreadSafeDictionary<int, byte[]> _tokenCaches = new ThreadSafeDictionary<int, byte[]>();

        public ExchangeServiceManagement(ILoggerFactoryAdapter loggerFactory, IEWSTraceListener traceListener, IDocumentService documentService, IMyCompany2Service myCompany2Service)
        {
            _logger = loggerFactory.GetLogger(GetType());
            _traceListener = traceListener;
            _documentService = documentService;
            _myCompany2Service = myCompany2Service;
        }

        public ThreadSafeDictionary<int, EmployeeExchangeInformation> exchangeServices { get; } = new ThreadSafeDictionary<int, EmployeeExchangeInformation>();

        public EmployeeEWSLoginCredentials AssembleEmployeeLoginCredentials(EmployeeModel employee)
        {
            try
            {
                ExchangeCredentials credentials = string.IsNullOrEmpty(employee.ExchangeUserOAuthToken)
                    ? (ExchangeCredentials)new WebCredentials(employee.ExchangeUserLogin, employee.ExchangeUserPassword)
                    : new OAuthCredentials(employee.ExchangeUserOAuthToken);
                return new EmployeeEWSLoginCredentials(employee.EmployeeID, employee.ExchangeUserLogin, credentials, employee.ExchangeServerURL);
            }
            catch (Exception ex)
            {
                _logger.Debug($"[OMX] [Exchange Service Management] Failed to assemble the Exchange credentials of employee {employee?.EmployeeID}.", ex);
                return null;
            }
        }

        /// <summary>
        /// Connects to the employee's mailbox and keeps the connection for the jobs; the status is also set on the
        /// employee and on the employee's entry, with the reason of a failure.
        /// </summary>
        public int CreateExchangeServiceForEmployee(EmployeeModel employee, EmployeeEWSLoginCredentials credentials)
        {
            int employeeID = employee.EmployeeID;
            if (!exchangeServices.IsInCollection(employeeID))
                exchangeServices.AddToCollection(employeeID, new EmployeeExchangeInformation());
            var information = exchangeServices[employeeID];

            ConnectTest status;
            if (credentials == null)
            {
                status = ConnectTest.CredentialsNotAssembled;
                information.EmployeeExcahngeException = new InvalidOperationException("The Exchange credentials could not be assembled.");
            }
            else if (string.IsNullOrEmpty(employee.ExchangeUserLogin) || string.IsNullOrEmpty(credentials.ExchangeServerURL))
            {
                status = ConnectTest.NoCredentials;
                information.EmployeeExcahngeException = new InvalidOperationException("The employee has no Exchange login or server address.");
            }
            else if (credentials.ExchangeCredentials is OAuthCredentials && OMXUtility.IsOAuthTokenExpired(employee.ExchangeUserOAuthExpirationDate))
            {
                status = ConnectTest.OAuthTokenExpired;
                information.EmployeeExcahngeException = new InvalidOperationException("The OAuth token is expired.");
            }
            else
            {
                var service = new ExchangeService(information.EmployeeExchangeVersion)
                {
                    Url = new Uri(credentials.ExchangeServerURL),
                    Credentials = credentials.ExchangeCredentials
                };
                if (credentials.ExchangeCredentials is OAuthCredentials)
                    service.ImpersonatedUserId = new ImpersonatedUserId(ConnectingIdType.SmtpAddress, credentials.ExchangeUserEmail);
                _traceListener.SetTracer(service);
                try
                {
                    Folder.Bind(service, WellKnownFolderName.MsgFolderRoot);
                    information.EmployeeExchangeService = service;
                    information.EmployeeExchangeServerURL = credentials.ExchangeServerURL;
                    information.EmployeeExcahngeException = null;
                    status = ConnectTest.ConnectSucceed;
                }
                catch (Exception ex) when (ex is ServiceRequestException || ex is ServiceResponseException || ex is UriFormatException)
                {
                    _logger.Debug($"[OMX] [Exchange Service Management] Employee {employeeID} could not connect to Exchange.", ex);
                    information.EmployeeExchangeService = null;
                    information.EmployeeExcahngeException = ex;
                    status = ex.Message.Contains("(401)") ? ConnectTest.AuthenticationFailed : ConnectTest.ServerNotReached;
                }
            }

            if (status != ConnectTest.ConnectSucceed)
                information.EmployeeExchangeService = null;
            information.EmployeeExchangeAuthenticationStatus = (int)status;
            employee.ExchangeAuthenticationStatus = (int)status;
            return (int)status;
        }

        public int TestEmployeeConnectionToExchange(EmployeeModel employee, EmployeeEWSLoginCredentials credentials)
        {
            return CreateExchangeServiceForEmployee(employee, credentials);
        }

        public void DisposeExchangeServiceForEmployee(int employeeID, bool removeFromCollection)
        {
            if (!exchangeServices.IsInCollection(employeeID))
                return;
            exchangeServices[employeeID].EmployeeExchangeService = null;
            if (removeFromCollection)
                exchangeServices.RemoveFromCollection(employeeID);
        }

        /// <summary>Every folder of the mailbox that holds items of the kind asked for.</summary>
        public List<Folder> GetAllDesiredFolders(ExchangeService service, OMXUtility.FolderType folderType)
        {
            string folderClass;
            switch (folderType)
            {
                case OMXUtility.FolderType.Contacts: folderClass = "IPF.Contact"; break;
                case OMXUtility.FolderType.Calendar: folderClass = "IPF.Appointment"; break;
                case OMXUtility.FolderType.Tasks: folderClass = "IPF.Task"; break;
                default: folderClass = "IPF.Note"; break;
            }

            var folders = new List<Folder>();
            var view = new FolderView(OMXUtility.pageSize) { Traversal = FolderTraversal.Deep };
            FindFoldersResults results;
            do
            {
                results = service.FindFolders(WellKnownFolderName.MsgFolderRoot, view);
                folders.AddRange(results.Where(f => f.FolderClass == folderClass));
                view.Offset += view.PageSize;
            } while (results.MoreAvailable);
            return folders;
        }

        public bool IsDMSAccessible(EmployeeModel employee, ref string errorMessage)
        {
            return _documentService.CheckDMSAccess(employee, ref errorMessage);
        }

        /// <summary>Keeps the company's cached OAuth tokens (tblMyCompanyInfo2) for the connections of its employees.</summary>
        public void LoadExchangeTokenCache(Func<MyCompanyInfo2, bool> predicate)
        {
            var company = _myCompany2Service.GetMyCompany2Record(predicate);
            if (company == null)
                return;
            if (_tokenCaches.IsInCollection(company.CompanyID))
                _tokenCaches.RemoveFromCollection(company.CompanyID);
            _tokenCaches.AddToCollection(company.CompanyID, company.ExchangeTokenCache);
        }
    }
}
