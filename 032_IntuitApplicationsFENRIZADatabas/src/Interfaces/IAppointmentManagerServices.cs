/*
 * Bundles the to-do, appointment and recurring detail services behind the one object that
 * IDataLayer.GetAppointmentManagerServices returns, so callers reach all three from one place.
 */
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.AppointmentDB;

namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces
{
    /// <summary>
    /// Service interface for Appointment Manager database operations
    /// </summary>
    public interface IAppointmentManagerServices
    {
        #region Interface services

        IToDoService GetToDoService();
        IAppointmentService GetAppointmentService();
        IRecurringDetailService GetRecurringDetailService();

        #endregion
    }
}
