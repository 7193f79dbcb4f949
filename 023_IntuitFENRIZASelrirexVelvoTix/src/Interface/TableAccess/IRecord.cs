using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.TableAccess
{
    /// <summary>
    /// One row of an ITable; COM callers query it for IEFilingRecord or IEFStatusRecord.
    /// </summary>
    [ComVisible(true)]
    [Guid("5115A594-9018-4B97-A3B9-F3E928797310")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IRecord
    {
    }
}
