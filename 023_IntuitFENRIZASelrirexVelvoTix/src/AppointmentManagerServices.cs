using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB;

namespace Intuit.FENRIZA.Selrirex.VelvoTix
{
    /// <summary>
    /// Factory handing out access objects that share one data layer; each call builds a new access
    /// object rather than reusing one.
    /// </summary>
    public class AppointmentManagerServices : Interface.IAppointmentManagerServices
    {
        public IDataLayer DataLayer { get; set; }

        public AppointmentManagerServices(IDataLayer dataLayer)
        {
            DataLayer = dataLayer;
        }

        public IAppointmentAccess GetAppointmentService()
        {
            return new AppointmentAccess(DataLayer);
        }

        public IToDoAccess GetToDoService()
        {
            return new ToDoAccess(DataLayer);
        }
    }
}
