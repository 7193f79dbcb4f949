using System.Runtime.InteropServices;
using System.Collections;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core
{
    /// <summary>
    /// Represents the IStringList.
    /// </summary>
    [ComVisible(true)]
    [Guid("5F388742-C5E1-4B74-8CB7-34DD17ADB7B1")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IStringList
    {
        /// <summary>
        /// Gets a Count.
        /// </summary>
        int Count
        {
            // Unlike IStringDictionary, this interface exposes Count and the remove operations, so
            // callers can both iterate it and shrink it.
            get;
        }
        /// <summary>
        /// Gets a <see cref="string" />.
        /// </summary>
        /// <param name="index">Provides information about index.</param>
        string this[int index]
        {
            get;
        }
        /// <summary>
        /// Gets a Add.
        /// </summary>
        /// <param name="item">Provides information about item.</param>
        void Add(string item);
        /// <summary>
        /// Gets a Contains.
        /// </summary>
        /// <param name="item">Provides information about item.</param>
        /// <returns>Returns the bool</returns>
        bool Contains(string item);
        /// <summary>
        /// Clear sits in the COM vtable between Contains and RemoveAt, so moving it changes the
        /// dispatch layout that early-bound clients depend on.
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
