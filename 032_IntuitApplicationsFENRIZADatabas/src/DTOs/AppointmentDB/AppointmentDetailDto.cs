using System;

namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.AppointmentDB
{
    /// <summary>
    /// Appointment dto to hold the details of what columns will be selected for an Appointment
    /// </summary>
    public class AppointmentDetailDto
    {
        #region Public properties

        /// <summary>
        /// Holds the when, where and how long of an appointment; AppointmentID links it back to its
        /// parent AppointmentDto.
        /// </summary>
        public int AppointmentDetailID { get; set; }
        public int AppointmentID { get; set; }
        public int AppointmentType { get; set; }
        public DateTime AppointmentDateTime { get; set; }
        public string AppointmentLocation { get; set; }
        public int AppointmentDuration { get; set; }
        public string AppointmentContact { get; set; }
        public string Comment { get; set; }
        /// <summary>
        /// Virtual navigation to the owning appointment, which points back here, so serialising
        /// both ends can loop.
        /// </summary>
        public virtual AppointmentDto AppointmentDto { get; set; }

        #endregion
    }
}
