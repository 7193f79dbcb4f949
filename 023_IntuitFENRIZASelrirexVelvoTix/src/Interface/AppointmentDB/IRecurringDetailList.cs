using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB
{
    /// <summary>
    /// Represents the IRecurringDetailList.
    /// </summary>
    [ComVisible(true)]
    [Guid("D4175B38-B1F3-4DDB-B1C5-4B5A95D54ED5")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IRecurringDetailList
    {
        /// <summary>
        /// Gets a Count.
        /// </summary>
        int Count
        {
            // Together with the indexer, this gives COM clients index-based iteration, because the
            // list exposes no enumerator.
            get;
        }
        /// <summary>
        /// Gets a IRecurringDetail.
        /// </summary>
        /// <param name="index">Provides information about index.</param>
        IRecurringDetail this[int index]
        {
            // The index is zero-based, as for the other list interfaces in this layer that wrap
            // .NET collections.
            get;
        }
        /// <summary>
        /// Adds a detail.
        /// </summary>
        /// <param name="recurringDetail">Provides information about recurringDetail.</param>
        void Add(IRecurringDetail recurringDetail);
    }
}
