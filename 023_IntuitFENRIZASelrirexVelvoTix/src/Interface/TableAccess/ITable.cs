using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.TableAccess
{
    /// <summary>
    /// Represents the ITable.
    /// </summary>
    [ComVisible(true)]
    [Guid("A345E684-49DC-4E88-8847-FAE57D59830A")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ITable
    {
        /// <summary>
        /// Gets a Count.
        /// </summary>
            int Count
        {
            // This is a read-only view; records are reached by zero-based index only.
            get;
        }
        /// <summary>
        /// Gets a IRecord.
        /// </summary>
        /// <param name="index">Provides information about index.</param>
        IRecord this[int index]
        {
            // This returns the base IRecord; COM callers query for IEFilingRecord or
            // IEFStatusRecord to reach the typed fields.
            get;
        }
    }
}
