/*
 * A read-only COM view of one e-filing status; its long Id is the key that GetStatusErrors and
 * AddError take, and Date is a string.
 */
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("A48B5BBC-F8FB-493B-A064-4869260C8707")]
    public interface IEFStatus
    {
        long Id { get; }
        string Status { get; }
        string Date { get; }
        string Message { get; }
    }
}
