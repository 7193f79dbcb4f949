/*
 * A COM list of client info with List-like members. Count and the zero-based indexer allow loops
 * by index, and GetEnumerator returns the non-generic IEnumerator so COM callers can iterate it.
 */
using System.Collections;
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("0E7BCAAB-6294-4565-B12C-9DD46DBB0D73")]
    public interface IClientInfoList
    {
        int Count { get; }
        IClientInfo this[int index] { get; }
        void Add(IClientInfo item);
        bool Contains(IClientInfo item);
        void Clear();
        void RemoveAt(int index);
        IEnumerator GetEnumerator();
    }
}
