/*
 * A read-only COM list of status errors, returned by GetStatusErrors and read through Count and a
 * zero-based indexer.
 */
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface
{
    [ComVisible(true)]
    [GuidAttribute("8414C536-6E4E-4EA7-B396-4D8808C75B20")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    public interface IEFStatusErrorList
    {
        int Count { get; }
        IEFStatusError this[int index] { get; }
    }
}
