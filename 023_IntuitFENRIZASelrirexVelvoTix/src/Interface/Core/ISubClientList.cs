using System.Runtime.InteropServices;
using System.Collections;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core
{
    /// <summary>
    /// Represents the ISubClientList.
    /// </summary>
    [ComVisible(true)]
    [Guid("9783CC89-E944-4D98-A5C4-CC9C406755F8")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ISubClientList
    {
        /// <summary>
        /// Gets a Count.
        /// </summary>
        int Count
        {
            // The GetEnumerator member lets COM clients use For Each, in addition to indexed
            // access.
            get;
        }
        /// <summary>
        /// Gets a ISubClient.
        /// </summary>
        /// <param name="index">Provides information about index.</param>
        ISubClient this[int index]
        {
            get;
        }
        /// <summary>
        /// Gets a GetEnumerator.
        /// </summary>
        /// <returns>Returns the IEnumerator</returns>
        IEnumerator GetEnumerator();
    }
}
