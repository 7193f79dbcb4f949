using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core
{
    /// <summary>
    /// Represents the IFormApplLookup.
    /// </summary>
    [ComVisible(true)]
    [Guid("6A03F7B3-E7AC-466A-AD00-3D94F8E52CA2")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IFormApplLookup
    {
        /// <summary>
        /// Gets or sets a <see cref="FormApplName"/>.
        /// </summary>
        string FormApplName
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="FieldIdentifier"/>.
        /// </summary>
        string FieldIdentifier
        {
            // This pairs a form application name with a field identifier of the kind used by
            // ITaxReturn.GetFieldValue.
            get;
            set;
        }
    }
}
