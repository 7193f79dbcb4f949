using System;

namespace cytelor.Data
{
    /// <summary>
    /// Represents data for an OTP TimeCard entry.
    /// </summary>
    public interface ITimeCard
    {
        #region Properties
        /// <summary>
        /// TimeCardID is the key; ContactID, WorkCodeID and ProjectID may be null on non-client
        /// entries.
        /// </summary>
        int TimeCardID { get; set; }

        int EmployeeID { get; set; }
        int? ContactID { get; set; }
        int? WorkCodeID { get; set; }
        int? ProjectID { get; set; }

        /// <summary>
        /// The beginning span of time for the TimeCard.
        /// </summary>
        DateTime? StartTime { get; set; }

        /// <summary>
        /// The ending span of time for the TimeCard.
        /// </summary>
        DateTime? EndTime { get; set; }

        /// <summary>
        /// TotalTime is actual time, BillableTime the charged portion, and Billable decides whether
        /// it is charged.
        /// </summary>
        double TotalTime { get; set; }

        double BillableTime { get; set; }

        bool Billable { get; set; }

        /// <summary>
        /// Rate per billable unit, matching IDbCache.GetBillingRate for the same work code,
        /// employee, contact and project.
        /// </summary>
        double BillableRate { get; set; }

        /// <summary>
        /// Expense or mileage, this is its total value.
        /// </summary>
        double ExpenseMileageAmount { get; set; }

        /// <summary>
        /// Provides a note about the TimeCard entry.
        /// </summary>
        string Note { get; set; }

        /// <summary>
        /// Provides the date of work.  Important for creating query-able work periods.
        /// </summary>
        DateTime TimeCardDate { get; set; }
        #endregion
    }
}
