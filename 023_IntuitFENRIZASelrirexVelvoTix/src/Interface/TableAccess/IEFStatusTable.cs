using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.TableAccess
{
    /// <summary>
    /// All e-file status records (IEFStatusRecord rows) of the database.
    /// </summary>
    [ComVisible(true)]
    [Guid("7E9B7CE7-1BAE-4720-B4AD-ADA24D413B0B")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IEFStatusTable : ITable
    {
    }
}
