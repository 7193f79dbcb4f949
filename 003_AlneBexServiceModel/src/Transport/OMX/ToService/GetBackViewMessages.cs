/*
 * Service requests for an employee's calendar, contact, mail or task folders. Each carries only
 * the employee id and is answered by the Return folders message with the matching label.
 */
using System;

namespace AlneBex.ServiceModel.Transport.OMX.ToService
{
    [Serializable]
    [MessageLabel("GetAllCalendarFolders")]
    public class GetAllCalendarFoldersMessage
    {
        public int EmployeeID { get; set; }
    }

    [Serializable]
    [MessageLabel("GetAllContactFolders")]
    public class GetAllContactFoldersMessage
    {
        public int EmployeeID { get; set; }
    }

    [Serializable]
    [MessageLabel("GetAllMailFolders")]
    public class GetAllMailFoldersMessage
    {
        public int EmployeeID { get; set; }
    }

    [Serializable]
    [MessageLabel("GetAllTaskFolders")]
    public class GetAllTaskFoldersMessage
    {
        public int EmployeeID { get; set; }
    }
}
