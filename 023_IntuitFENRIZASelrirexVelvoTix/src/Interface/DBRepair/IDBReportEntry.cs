using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.DBRepair
{
    /// <summary>
    /// Represents the IDBReportEntry.
    /// </summary>
    [ComVisible(true)]
    [Guid("08517F9B-B3BD-49F3-B206-BB6C23EA624F")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IDBReportEntry
    {
        /// <summary>
        /// Gets or sets a <see cref="Key"/>.
        /// </summary>
        string Key
        {
            // The entry carries a Key for identification and a Caption for display as separate
            // strings.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="Caption"/>.
        /// </summary>
        string Caption
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="Value"/>.
        /// </summary>
        string Value
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="Information"/>.
        /// </summary>
        string Information
        {
            get;
            set;
        }
    }
}
