/*
 * Holds the values needed to open an EWS session for one employee: an ID, an email address, an
 * Exchange credentials object and a server URL. Each value is read and written through a plain
 * property over its private field, with no checks.
 */
using Microsoft.Exchange.WebServices.Data;
namespace AlroLor.Module
{
    /// <summary>
    /// This class holds all the essential data to allow EWS access to the Exchange environment.
    /// </summary>
    public class EmployeeEWSLoginCredentials
    {
        #region Field Declarations(Private)

        private int     _exchangeEmployeeID;
        private string  _exchangeUserEmail;
        /// <summary>
        /// Exposed through the property ExchangeCredentials, so this field and its property have
        /// different names.
        /// </summary>
        private ExchangeCredentials _exchangeEmployeeCredentials;
        private string  _exchangeServerURL;

        #endregion

        #region Public Properties

        public int ExchangeEmployeeID
        {
            get { return _exchangeEmployeeID; }
            set { _exchangeEmployeeID = value; }
        }

        public string ExchangeUserEmail
        {
            get { return _exchangeUserEmail; }
            set { _exchangeUserEmail = value; }
        }

        public ExchangeCredentials ExchangeCredentials
        {
            get { return _exchangeEmployeeCredentials; }
            set { _exchangeEmployeeCredentials = value; }
        }

        public string ExchangeServerURL
        {
            get { return _exchangeServerURL;  }
            set { _exchangeServerURL = value; }
        }

        #endregion

        #region Constructors

        /// <summary>
        /// Leaves the ID at zero and both strings empty rather than null, so readers of those
        /// properties get empty strings. ExchangeCredentials stays null until it is assigned.
        /// </summary>
        public EmployeeEWSLoginCredentials()
        {
            ExchangeEmployeeID          = 0;
            ExchangeUserEmail           = string.Empty;
            ExchangeCredentials         = null;
            ExchangeServerURL           = string.Empty;
        }

        /// <summary>
        /// Each argument goes through its property unchanged, so null or empty values are stored as
        /// given.
        /// </summary>
        public EmployeeEWSLoginCredentials(int exchangeEmployeeID, string exchangeUserEmail, ExchangeCredentials exchangeCredentials,                                        string exchangeServerURL)
        {
            ExchangeEmployeeID          = exchangeEmployeeID;
            ExchangeUserEmail           = exchangeUserEmail;
            ExchangeCredentials         = exchangeCredentials;
            ExchangeServerURL           = exchangeServerURL;
        }

        #endregion 
    }
}
