/*
 * A List of location strings; its inherited Count and read indexer implement
 * IAppointmentLocationList, so COM callers see it as read-only.
 */
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB;
using System.Collections.Generic;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.AppointmentDB
{
    public class AppointmentLocationList : List<string>, IAppointmentLocationList
    {
        public AppointmentLocationList()
            : base()
        {

        }
    }
}
