using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core
{
    /// <summary>
    /// Represents the IPARTaxReturn.
    /// </summary>
    [ComVisible(true)]
    [Guid("DF1C8C16-F0E7-4DBC-9940-E46ED9DAB910")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IPARTaxReturn : ITaxReturn
    {
        /// <summary>
        /// Gets or sets a <see cref="PrincipalProduct"/>.
        /// </summary>
        string PrincipalProduct
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="TaxShelterRegNumber"/>.
        /// </summary>
        string TaxShelterRegNumber
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="TypeofEntity"/>.
        /// </summary>
        string TypeofEntity
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="TaxMattersPartnerNumber"/>.
        /// </summary>
        string TaxMattersPartnerNumber
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="PartnersCapitalAccounts"/>.
        /// </summary>
        string PartnersCapitalAccounts
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="K1ExportTo1040"/>.
        /// </summary>
        string K1ExportTo1040
        {
            get;
            set;
        }
        /// <summary>
        /// Gets a Organisation.
        /// </summary>
        IOrganisation Organisation
        {
            // This is get-only; callers edit the organisation in place through the returned
            // object.
            get;
        }
    }
}
