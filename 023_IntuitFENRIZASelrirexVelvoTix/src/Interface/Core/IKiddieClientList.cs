using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core
{
    /// <summary>
    /// Represents the IKiddieClientList.
    /// </summary>
    [ComVisible(true)]
    [Guid("3FAEDD34-2720-4D57-B5CE-EF6671CCCBAF")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IKiddieClientList
    {
        /// <summary>
        /// Gets a Count.
        /// </summary>
        int Count
        {
            // The entries are plain strings rather than objects, so callers look up any related
            // return separately.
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
    }
}
