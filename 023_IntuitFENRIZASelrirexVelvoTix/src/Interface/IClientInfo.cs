/*
 * A read-only COM view of one client's stored information, including size figures and the same
 * data as JSON; every property has a getter only.
 */
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("145414DB-1157-4466-923F-CC7CB4359124")]
    public interface IClientInfo
    {
        string ClientNum { get; }
        int RecordSize { get; }
        int MinDBSize { get; }
        int ClientClassId { get; }
        string ClientInfoJSON { get; }
    }
}
