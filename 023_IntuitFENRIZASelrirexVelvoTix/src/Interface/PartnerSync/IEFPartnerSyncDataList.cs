using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.PartnerSync
{
    /// <summary>
    /// Represents the IEFPartnerSyncDataList.
    /// </summary>
    [ComVisible(true)]
    [Guid("2290FA20-B440-4AA5-B03D-7DFD2DA3A9E2")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IEFPartnerSyncDataList
    {
        /// <summary>
        /// Gets a Count.
        /// </summary>
        int Count
        {
            // This is read-only, with Count and an indexer only; there is no Add or enumerator.
            get;
        }
        /// <summary>
        /// Gets a IEFPartnerSyncData.
        /// </summary>
        /// <param name="index">Provides information about index.</param>
        IEFPartnerSyncData this[int index]
        {
            get;
        }
    }
}
