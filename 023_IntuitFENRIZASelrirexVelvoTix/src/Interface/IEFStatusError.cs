/*
 * A read-only COM view of one status error. FormId, FieldId and FieldOccurance are the values
 * AddErrorAndFieldInfo accepts, which AddError does not take.
 */
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("1D6F49EF-A3C5-40B3-B38B-A392BEDBF080")]
    public interface IEFStatusError
    {
        long Id { get; }
        string ErrorCode { get; }
        string ProblemMsg { get; }
        string SolutionMsg { get; }
        string FormId { get; }
        string FieldId { get; }
        string FieldOccurance { get; }
    }
}
