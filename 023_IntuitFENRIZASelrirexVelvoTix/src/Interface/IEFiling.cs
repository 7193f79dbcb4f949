/*
 * A COM view of one e-filing. Id, EFId and InstanceId are read-only, while PostMark, SubmissionId
 * and the direct debit flag are settable; UpdateEFiling takes the whole object back.
 */
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("F25759C4-61C0-4F82-9D10-4726B83045B2")]
    public interface IEFiling
    {
        long Id { get; }
        string EFId { get; }
        string InstanceId { get; }
        string PostMark { get; set; }
        string SubmissionId { get; set; }
        bool  IsDirectDebitIndicated { get; set; }
    }
}
