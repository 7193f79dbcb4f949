/*
 * Exposes a string-keyed Dictionary of appointment summaries over COM; Dictionary's own Count,
 * Add, ContainsKey, Remove and indexer implement IAppointmentCacheDictionary.
 */
using System.Collections.Generic;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.AppointmentDB
{
    public class AppointmentCacheDictionary : Dictionary<string, IAppointmentCache>, IAppointmentCacheDictionary
    {
        public AppointmentCacheDictionary()
            : base()
        {

        }
    }
}
