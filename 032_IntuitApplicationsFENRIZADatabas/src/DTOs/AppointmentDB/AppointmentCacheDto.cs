/*
 * Flattened appointment row that GetAppointmentCache and GetAllSoonestAppointmentsByTaxModule
 * return in lists; it holds only the client, time, location, preparer and appointment key, with no
 * nested detail object.
 */
using System;

namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.AppointmentDB
{
    /// <summary>
    /// Appointment cache used for the Appointment Manager
    /// </summary>
    public class AppointmentCacheDto
    {
        #region Public properties

        public string ClientID { get; set; }
        public DateTime AppointmentDateTime { get; set; }
        public string AppointmentLocation { get; set; }
        public int AppointmentPreparerID { get; set; }
        public int AppointmentID { get; set; }

        #endregion
    }
}
