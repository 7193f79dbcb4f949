/*
 * A read-only COM list of statuses from GetStatuses, exposing Count and a zero-based indexer.
 */
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("8E55BB7D-BDBF-480B-BD50-EB138CDA68CC")]
    public interface IEFStatusList
    {
        int Count { get; }
        IEFStatus this[int index] { get; }
    }
}
