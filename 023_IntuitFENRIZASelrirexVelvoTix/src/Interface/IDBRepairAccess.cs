/*
 * A COM contract for two database maintenance commands, vacuum and clone, each of which returns
 * its results as an IDBReportList.
 */
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.DBRepair;
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("667246D2-5B2F-45BA-A0CB-363D99A01C74")]

    public interface IDBRepairAccess
    {
        IDBReportList ExecuteVacuumCommand();
        IDBReportList ExecuteCloneCommand();
    }
}
