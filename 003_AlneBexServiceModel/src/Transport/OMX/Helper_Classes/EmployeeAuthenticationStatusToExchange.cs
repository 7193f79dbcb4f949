/*
 * Serializable pair of an employee id and an integer authentication status, carried by the replies
 * to employee connection checks.
 */
using System;

namespace AlneBex.ServiceModel.Transport.OMX.Helper_Classes
{
    [Serializable]
    public class EmployeeAuthenticationStatusToExchange
    {
        private int _exchangeEmployeeID;
        private int _authenticationStatus;

        public int ExchangeEmployeeID { get { return _exchangeEmployeeID; } set { _exchangeEmployeeID = value; } }
        public int AuthenticationStatus { get { return _authenticationStatus; } set { _authenticationStatus = value; } }

        /// <summary>
        /// The only constructor declared; it sets both values through the properties.
        /// </summary>
        public EmployeeAuthenticationStatusToExchange(int exchangeEmployeeID, int authenticationStatus)
        {
            ExchangeEmployeeID = exchangeEmployeeID;
            AuthenticationStatus = authenticationStatus;
        }

    }
}
