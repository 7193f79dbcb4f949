/*
 * Carries the state of one employee's Exchange connection: an integer authentication status, the
 * ExchangeService object, the Exchange version, the server URL and an exception. Each value sits
 * in a private field behind a plain get/set property with no checks, so any part of the packet can
 * be replaced after construction.
 */
using System;
using Microsoft.Exchange.WebServices.Data;
using AlroLor.Module;

namespace AlroLor.Module
{
    /// <summary>
    /// This class holds the packet of Exchange connection data for an employee
    /// </summary>
    public class EmployeeExchangeInformation
    {
        /// <summary>
        /// We will use the auth codes and their matching database table to translate 
        /// what the integer means.
        /// </summary>
        private int _employeeExchangeAuthenticationStatus;
        /// <summary>
        /// Stays null until a service object is assigned; the constructor sets it to null
        /// explicitly.
        /// </summary>
        private ExchangeService _employeeExchangeService;
        private ExchangeVersion _employeeExchangeVersion;
        private string _employeeExchangeServerURL;
        private Exception _employeeExchangeException;
        public int EmployeeExchangeAuthenticationStatus
        {
            get { return _employeeExchangeAuthenticationStatus; }
            set { _employeeExchangeAuthenticationStatus = value; }
        }
        public ExchangeService EmployeeExchangeService
        {
            get { return _employeeExchangeService; }
            set { _employeeExchangeService = value; }
        }
        public ExchangeVersion EmployeeExchangeVersion
        {
            get { return _employeeExchangeVersion; }
            set { _employeeExchangeVersion = value; }
        }
        public string EmployeeExchangeServerURL
        {
            get { return _employeeExchangeServerURL; }
            set { _employeeExchangeServerURL = value; }
        }
        public Exception EmployeeExcahngeException
        {
            get { return _employeeExchangeException; }
            set { _employeeExchangeException = value; }
        }
        /// <summary>
        /// Starts with status 2, Exchange2007_SP1 as the version, an empty URL, and a null service
        /// and exception. Code that reads these properties before setting them gets these values
        /// rather than nulls for the status, version and URL.
        /// </summary>
        public EmployeeExchangeInformation()
        {
            this.EmployeeExchangeAuthenticationStatus   = 2;
            this.EmployeeExchangeService                = null;
            this.EmployeeExchangeVersion                = ExchangeVersion.Exchange2007_SP1;
            this.EmployeeExchangeServerURL              = string.Empty;
            this.EmployeeExcahngeException              = null;
        }
    }
}
