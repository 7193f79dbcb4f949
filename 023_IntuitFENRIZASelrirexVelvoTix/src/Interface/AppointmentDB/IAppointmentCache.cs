/*
 * A COM dual interface for the compact appointment summary held in AppointmentCacheList and
 * AppointmentCacheDictionary; AppointmentCache implements it.
 */
using System;
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("8338AFE4-F196-4C1B-BC07-C7C271D212F1")]
    public interface IAppointmentCache
    {
        DateTime AppointmentDateTime { get; set; }
        string AppointmentLocation { get; set; }
        int AppointmentPreparerID { get; set; }
        int AppointmentID { get; set; }
    }

}
