//USER ZONE ACTIVE

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Enums
{
    /// <summary>
    /// Class for storing Enums related to Appointment
    /// </summary>
    public class AppointmentEnums
    {
        #region Enumerations
        /// <summary>
        /// Stored by ordinal, so the order of the members must not change: Daily is 0, Weekly is 1
        /// and Monthly is 2.
        /// </summary>
        public enum Occurs
        {
            Daily,
            Weekly,
            Monthly
        }
        #endregion
    }
}
