using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core
{
    /// <summary>
    /// Represents the IFormApplLookupList.
    /// </summary>
    [ComVisible(true)]
    [Guid("CEC27EE6-C5CD-4306-8D33-C7465DE99ABB")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IFormApplLookupList
    {
        /// <summary>
        /// Gets a Count.
        /// </summary>
        int Count
        {
            // This is the number of entries; valid indexes run from 0 to Count - 1.
            get;
        }
        /// <summary>
        /// Gets a IFormApplLookup.
        /// </summary>
        /// <param name="index">Provides information about index.</param>
        IFormApplLookup this[int index]
        {
            get;
        }
        /// <summary>
        /// Adds a formApplLookup.
        /// </summary>
        /// <param name="formApplLookup">Provides information about formApplLookup.</param>
        void Add(IFormApplLookup formApplLookup);
    }
}
