/*
 * A read-only COM view of appointment summaries, returned by GetAppointmentCache, that exposes
 * only Count and a zero-based indexer.
 */
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("F29C77FF-0497-49A5-B327-DCB17840C4CD")]
    public interface IAppointmentCacheList
    {
        int Count { get; }
        IAppointmentCache this[int index] { get; }
    }

}
