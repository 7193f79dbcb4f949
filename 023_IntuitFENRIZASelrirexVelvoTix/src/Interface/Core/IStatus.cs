using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core
{
    /// <summary>
    /// Represents the IStatus.
    /// </summary>
    [ComVisible(true)]
    [Guid("00178476-25E6-4936-AA88-BDC0EA5B56F2")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IStatus
    {
        /// <summary>
        /// Gets a StatusName.
        /// </summary>
        string StatusName
        {
            // Every member is get-only; the value is written through ITaxReturn.SetStatus with a
            // name and an int.
            get;
        }
        /// <summary>
        /// Gets a StatusValue.
        /// </summary>
        long StatusValue
        {
            // This is exposed as long, although SetStatus accepts int, so written values always
            // fit but the width stored can be larger.
            get;
        }
        /// <summary>
        /// Gets a StatusText.
        /// </summary>
        string StatusText
        {
            get;
        }
        /// <summary>
        /// Gets a StatusDate.
        /// </summary>
        string StatusDate
        {
            get;
        }
    }
}
