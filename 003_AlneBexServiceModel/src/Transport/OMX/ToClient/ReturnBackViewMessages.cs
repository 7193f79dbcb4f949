/*
 * Client-bound replies to the service requests. Each folder reply returns a string-to-string
 * dictionary with an integer authentication status, and the mail reply adds a document-access flag
 * and error text. The employee connection replies return one or a list of
 * EmployeeAuthenticationStatusToExchange values. Each label equals a Return constant in
 * OMXTransportMessageLabels.
 */
using AlneBex.ServiceModel.Transport.OMX.Helper_Classes;
using System;
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Transport.OMX.ToClient
{
    [Serializable]
    [MessageLabel("ReturnAllCalendarFolders")]
    public class ReturnAllCalendarFoldersMessage
    {
        /// <summary>
        /// Folder dictionaries default to null; this code does not say what the keys and values
        /// hold.
        /// </summary>
        public Dictionary<string, string> CalendarFolders { get; set; }
        public int AuthenticationStatus { get; set; }
    }

    [Serializable]
    [MessageLabel("ReturnAllContactFolders")]
    public class ReturnAllContactFoldersMessage
    {
        public Dictionary<string, string> ContactFolders { get; set; }
        public int AuthenticationStatus { get; set; }
    }

    [Serializable]
    [MessageLabel("ReturnAllMailFolders")]
    public class ReturnAllMailFoldersMessage
    {
        public Dictionary<string, string> MailFolders { get; set; }
        public int AuthenticationStatus { get; set; }
        public bool CanAccessDMS { get; set; }
        public string ErrorMessage { get; set; }
    }

    [Serializable]
    [MessageLabel("ReturnAllTaskFolders")]
    public class ReturnAllTaskFoldersMessage
    {
        public Dictionary<string, string> TaskFolders { get; set; }
        public int AuthenticationStatus { get; set; }
    }



    [Serializable]
    [MessageLabel("ReturnEmployeesStatusConnectionToExchangeMessage")]
    public class ReturnEmployeesStatusConnectionToExchangeMessage
    {
        /// <summary>
        /// Answers GetEmployeesStatusConnectionToExchangeMessage, which sends a list of employee
        /// ids.
        /// </summary>
        public List<EmployeeAuthenticationStatusToExchange> EmployeesAuthenticationStatusToExchange { get; set; }
    }

    [Serializable]
    [MessageLabel("ReturnTestEmployeeConnectionToExchangeMessage")]
    public class ReturnTestEmployeeConnectionToExchangeMessage
    {
        public EmployeeAuthenticationStatusToExchange EmployeeAuthenticationStatusToExchange { get; set; }
    }

    [Serializable]
    [MessageLabel("ReturnSpecificEmployeeStatusConnectionForHomeLoadMessage")]
    public class ReturnSpecificEmployeeStatusConnectionMessageForHomeLoad
    {
        public EmployeeAuthenticationStatusToExchange EmployeeAuthenticationStatusToExchange { get; set; }
    }    
}
