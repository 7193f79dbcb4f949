/*
 * A COM view of an appointment list: callers read Count and items by zero-based index, and may
 * Add; AppointmentList implements it through List.
 */
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("967E2180-34FF-478F-93D2-52D45D6F24FE")]
    public interface IAppointmentList
    {
        int Count { get; }
        IAppointment this[int index] { get; }
        void Add(IAppointment appointment);
    }
}
