/*
 * Declares a project's fields: ProjectID and PortalID keys, the owning ContactID, status and
 * description ids, a completion flag, a year, display strings and an optional DueDateManage.
 */
using System;

namespace cytelor.Data
{
    public interface IProject
    {
        #region Properties
        bool Completed { get; set; }

        int ContactID { get; set; }

        int CurrentStatusID { get; set; }

        int DescriptionID { get; set; }

        string DisplayAsForTimeCard { get; set; }

        string DisplayAsNoYear { get; set; }

        DateTime? DueDateManage { get; set; }

        int PortalID { get; set; }

        int ProjectID { get; set; }

        int Year { get; set; }
        #endregion
    }
}
