using System.Runtime.InteropServices;
using System.Collections;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core
{
    /// <summary>
    /// Represents the ITaxReturnList.
    /// </summary>
    [ComVisible(true)]
    [Guid("F761FD9D-B9F9-4654-9DCC-A9961C218E78")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ITaxReturnList
    {
        /// <summary>
        /// Gets a Count.
        /// </summary>
        int Count
        {
            // This pairs with the int indexer; IndexOf returns a position within the same
            // zero-based range.
            get;
        }
        /// <summary>
        /// Gets a ITaxReturn.
        /// </summary>
        /// <param name="index">Provides information about index.</param>
        ITaxReturn this[int index]
        {
            // Positions shift after RemoveAt, so an index saved before a removal can point to a
            // different return afterwards.
            get;
        }
        /// <summary>
        /// Adds a taxReturn.
        /// </summary>
        /// <param name="taxReturn">Provides information about taxReturn.</param>
        void Add(ITaxReturn taxReturn);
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
        /// <summary>
        /// Gets an index of.
        /// </summary>
        /// <param name="clientNumber">Provides information about clientNumber.</param>
        /// <returns>Returns the position index</returns>
        int IndexOf(string clientNumber);
    }
}
