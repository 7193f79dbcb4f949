namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.AppointmentDB
{
    /// <summary>
    /// Appointment dto to hold the details of what columns will be selected for an Appointment
    /// </summary>
    public class AppointmentDto
    {
        #region Public properties

        public int AppointmentID { get; set; }
        public int PreparerID { get; set; }
        public string ClientID { get; set; }
        public string ClientName { get; set; }
        public string ClientPhone { get; set; }
        /// <summary>
        /// Stored as an int, not TaxModuleEnum, so the same number must be used on writing and on
        /// querying by client and module.
        /// </summary>
        public int TaxModule { get; set; }
        public bool IsClientInDB { get; set; }
        public bool IsRecurring { get; set; }
        /// <summary>
        /// Ties the appointment to a RecurringDetailDto series; only meaningful when IsRecurring is
        /// true.
        /// </summary>
        public int RecurringDetailID { get; set; }
        public virtual AppointmentDetailDto AppointmentDetailDto { get; set; }

        #endregion
    }
}
