/*
 * A four-field appointment summary behind IAppointmentCache, used as the item type of
 * AppointmentCacheList and the value type of AppointmentCacheDictionary.
 */
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB;
using System;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.AppointmentDB
{
    public class AppointmentCache : IAppointmentCache
    {
        public DateTime AppointmentDateTime { get; set; }
        public string AppointmentLocation { get; set; }
        public int AppointmentPreparerID { get; set; }
        public int AppointmentID { get; set; }
    }

}
