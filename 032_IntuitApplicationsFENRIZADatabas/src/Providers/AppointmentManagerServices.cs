/*
 * Holds three appointment-related data services passed to the constructor and hands each back
 * through its own getter, so callers reach the to-do, appointment and recurring-detail services
 * through one object. Nothing is created or checked here; each getter returns exactly what the
 * constructor stored, null included.
 */
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.AppointmentDB;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers
{
    public class AppointmentManagerServices : IAppointmentManagerServices
    {
        #region Class Variables
        private IToDoService _toDoService;
        private IAppointmentService _appointmentService;
        private IRecurringDetailService _recurringDetailService;

        #endregion 
       
        /// <summary>
        /// Stores the arguments as given; none of them is validated.
        /// </summary>
        public AppointmentManagerServices(IToDoService toDoService, IAppointmentService appointmentService, IRecurringDetailService recurringDetailService)
        {
            _toDoService = toDoService;
            _appointmentService = appointmentService;
            _recurringDetailService = recurringDetailService;
        }
        
        public IAppointmentService GetAppointmentService()
        {
            return _appointmentService;
        }

        public IRecurringDetailService GetRecurringDetailService()
        {
            return _recurringDetailService;
        }

        public IToDoService GetToDoService() {
            return _toDoService;
        }
    }
}
