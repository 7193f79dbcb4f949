/*
 * An entry point, reached through IDataAccessService.GetAppointmentManagerServices, that hands out
 * the to-do and appointment access interfaces, so COM callers get both from one object.
 */
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB;
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("7BB3BE74-6BB9-48B0-A171-94071B6560C2")]
    public interface IAppointmentManagerServices
    {
        IToDoAccess GetToDoService();

        IAppointmentAccess GetAppointmentService();
    }

}
