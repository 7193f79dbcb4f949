using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.TableAccess
{
    /// <summary>
    /// All e-filing records (IEFilingRecord rows) of the database.
    /// </summary>
    [ComVisible(true)]
    [Guid("951BB823-6AE9-4D49-B506-11A5EC58B2E2")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IEFilingTable : ITable
    {
    }
}
