using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core
{
    /// <summary>
    /// Represents the IReturnStatus.
    /// </summary>
    [ComVisible(true)]
    [Guid("9673988C-8B4A-465F-8D36-3931779F82B2")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IReturnStatus
    {
        /// <summary>
        /// Gets or sets a <see cref="ReturnStatusID"/>.
        /// </summary>
        int ReturnStatusID
        {
            // This int identifies the record that ITaxReturn.GetReturnStatus takes as its
            // argument.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="ReturnStatusUpdateDate"/>.
        /// </summary>
        string ReturnStatusUpdateDate
        {
            // The date is held as a string, so its format is set by the implementation.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="ReturnStatusInitals"/>.
        /// </summary>
        string ReturnStatusInitals
        {
            get;
            set;
        }
    }
}
