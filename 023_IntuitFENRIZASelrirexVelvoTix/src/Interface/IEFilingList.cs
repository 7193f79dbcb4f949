/*
 * A read-only COM list from GetEFilings for one client number, with Count and a zero-based
 * indexer.
 */
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("847CCD18-E998-443A-A0B5-3A097F1B7DBF")]
    public interface IEFilingList
    {
        int Count { get; }
        IEFiling this[int index] { get; }
    }
}
