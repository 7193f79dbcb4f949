using System.Runtime.InteropServices;
using System.Collections;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.DBRepair
{
    /// <summary>
    /// Represents the IDBReportList.
    /// </summary>
    [ComVisible(true)]
    [Guid("5B9A95BE-69BD-4D25-AA77-1CC9760DDD14")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IDBReportList
    {
        /// <summary>
        /// Gets a Count.
        /// </summary>
        int Count
        {
            // Clear and RemoveAt change Count, so callers iterating by index while removing should
            // walk from the end down.
            get;
        }
        /// <summary>
        /// Gets a IDBReportEntry.
        /// </summary>
        /// <param name="index">Provides information about index.</param>
        IDBReportEntry this[int index]
        {
            get;
        }
        /// <summary>
        /// Adds a item.
        /// </summary>
        /// <param name="item">Provides information about item.</param>
        void Add(IDBReportEntry item);
        /// <summary>
        /// Gets a Contains.
        /// </summary>
        /// <param name="item">Provides information about item.</param>
        /// <returns>Returns the bool</returns>
        bool Contains(IDBReportEntry item);
        /// <summary>
        /// Provides clear.
        /// </summary>
        void Clear();
        /// <summary>
        /// Removes at.
        /// </summary>
        /// <param name="index">Provides information about index.</param>
        void RemoveAt(int index);
        /// <summary>
        /// Gets a GetEnumerator.
        /// </summary>
        /// <returns>Returns the IEnumerator</returns>
        IEnumerator GetEnumerator();
    }
}
