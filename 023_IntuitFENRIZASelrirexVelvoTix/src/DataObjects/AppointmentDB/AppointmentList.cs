/*
 * A List of appointments whose inherited Count, indexer and Add implement IAppointmentList for COM
 * callers.
 */
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB;
using System.Collections.Generic;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.AppointmentDB
{
    public class AppointmentList : List<IAppointment>, IAppointmentList
    {
        public AppointmentList()
            : base()
        {

        }
    }
}
