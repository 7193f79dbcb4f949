using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB
{
    /// <summary>
    /// Represents the IToDoList.
    /// </summary>
    [ComVisible(true)]
    [Guid("D9ADAEBD-DA01-4C14-89BC-72189F4AC4DB")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IToDoList
    {
        /// <summary>
        /// Gets a Count.
        /// </summary>
        int Count
        {
            // The count and the indexer are the only members, so late-bound clients loop from 0 to
            // Count - 1.
            get;
        }
        /// <summary>
        /// Gets a IToDo.
        /// </summary>
        /// <param name="index">Provides information about index.</param>
        IToDo this[int index]
        {
            get;
        }
    }
}
