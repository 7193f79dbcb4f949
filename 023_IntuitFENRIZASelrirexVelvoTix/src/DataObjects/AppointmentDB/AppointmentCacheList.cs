/*
 * Lets COM callers read a list of appointment summaries; the Count and indexer inherited from List
 * satisfy IAppointmentCacheList with no extra code.
 */
using System.Collections.Generic;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.AppointmentDB
{
    public class AppointmentCacheList : List<IAppointmentCache>, IAppointmentCacheList
    {
        public AppointmentCacheList()
            : base()
        {

        }
    }
}
