using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core
{
    /// <summary>
    /// Represents the IOrganisation.
    /// </summary>
    [ComVisible(true)]
    [Guid("2FC299E5-DA63-4E40-9388-D2D5277FA7FF")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IOrganisation
    {
        /// <summary>
        /// Gets or sets a <see cref="OrganisationID"/>.
        /// </summary>
        long OrganisationID
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="OrganisationName"/>.
        /// </summary>
        string OrganisationName
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="OrganisationName2"/>.
        /// </summary>
        string OrganisationName2
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="OrganisationDBA"/>.
        /// </summary>
        string OrganisationDBA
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
        /// Gets or sets a <see cref="FederalID"/>.
        /// </summary>
        string FederalID
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="FiscalYearEnd"/>.
        /// </summary>
        string FiscalYearEnd
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="BusinessBeginDate"/>.
        /// </summary>
        string BusinessBeginDate
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="CustomFilter"/>.
        /// </summary>
        string CustomFilter
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="PrincipalActivity"/>.
        /// </summary>
        string PrincipalActivity
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="BusinessCodeNumber"/>.
        /// </summary>
        string BusinessCodeNumber
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="AccountingMethod"/>.
        /// </summary>
        string AccountingMethod
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="OtherAccountingMethod"/>.
        /// </summary>
        string OtherAccountingMethod
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="Contact"/>.
        /// </summary>
        IContact Contact
        {
            // Contact is settable here, unlike the get-only Organisation on IPARTaxReturn, so an
            // implementation may replace the whole contact object.
            get;
            set;
        }
    }
}
