using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Enums;

using System;
using System.Collections.Generic;

namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.AppointmentDB
{
    /// <summary>
    /// Recurring dto to hold the details of what columns will be selected for Recurring Appointment
    /// </summary>
    public class RecurringDetailDto
    {
        #region Public properties

        public int RecurringDetailID { get; set; }
        public DateTime StartTime { get; set; }
        public DateTime EndTime { get; set; }
        /// <summary>
        /// How often the series repeats; Switch, EveryX, DayOf and EveryOccur are read together
        /// with it to set the schedule.
        /// </summary>
        public AppointmentEnums.Occurs Occurs { get; set; }
        public int Switch { get; set; }
        public int EveryX { get; set; }
        public int DayOf { get; set; }
        public int EveryOccur { get; set; }
        /// <summary>
        /// The appointments generated for this series, all sharing its RecurringDetailID.
        /// </summary>
        public ICollection<AppointmentDto> AppointmentDto { get; set; }

        #endregion
    }
}
