using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core
{
    /// <summary>
    /// Represents the ITaxLawRule.
    /// </summary>
    [ComVisible(true)]
    [Guid("F9BCF286-5E1D-4C0F-9C55-ED7A7BD72BA6")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ITaxLawRule
    {
        /// <summary>
        /// Gets or sets a <see cref="TaxLawID"/>.
        /// </summary>
        long TaxLawID
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="TaxLawName"/>.
        /// </summary>
        string TaxLawName
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="TaxLawDescription"/>.
        /// </summary>
        string TaxLawDescription
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="TaxLawVersion"/>.
        /// </summary>
        long TaxLawVersion
        {
            // The version is a long, separate from TaxLawID, so one rule ID may appear with
            // several versions.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="ModuleID"/>.
        /// </summary>
        long ModuleID
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="ShowCheckMark"/>.
        /// </summary>
        bool ShowCheckMark
        {
            // This is a plain bool, unlike the string flags on the return interfaces.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="FieldIdentifier"/>.
        /// </summary>
        string FieldIdentifier
        {
            get;
            set;
        }
    }
}
