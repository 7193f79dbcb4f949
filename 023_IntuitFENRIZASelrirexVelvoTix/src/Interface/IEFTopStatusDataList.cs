/*
 * A read-only COM list returned by GetEFTopStatusDataList, with Count and a zero-based indexer
 * over the top status entries.
 */
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("68E14E6E-D828-4A55-8B56-FDE1D8C809B9")]
    public interface IEFTopStatusDataList
    {
        int Count { get; }
        IEFTopStatusData this[int index] { get; }
    }
}
