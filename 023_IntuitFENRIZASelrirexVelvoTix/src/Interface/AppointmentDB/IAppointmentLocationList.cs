/*
 * A read-only COM view of location strings, returned by GetAppointmentLocations and backed by
 * AppointmentLocationList.
 */
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("81B63190-B786-4155-8227-FAB66BFCD8D0")]
    public interface IAppointmentLocationList
    {
        int Count { get; }
        string this[int index] { get; }
    }

}
