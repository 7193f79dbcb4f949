/*
 * A settings object passed to IDataAccessService.InitDataAccess and obtained from
 * CreateDataAccessConfiguration. Every setting is a settable string except BusyTimeOut, which is
 * an int.
 */
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("A50F2E0F-1755-4636-A4C8-1408DD264632")]
    public interface IDataAccessConfiguration
    {
        string EncryptionKey { get; set; }
        string DBLocation { get; set; }
        string TaxProg { get; set; }
        string TaxYear { get; set; }
        string DDRId { get; set; }
        int BusyTimeOut { get; set; }

    }
}
