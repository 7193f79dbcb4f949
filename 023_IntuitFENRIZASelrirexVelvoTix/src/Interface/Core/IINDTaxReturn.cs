using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core
{
    /// <summary>
    /// Represents the IINDTaxReturn.
    /// </summary>
    [ComVisible(true)]
    [Guid("C575BE0E-0DB3-4341-BD2F-5065F0BE45AB")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IINDTaxReturn : ITaxReturn
    {
        /// <summary>
        /// Gets or sets a <see cref="Salutation"/>.
        /// </summary>
        string Salutation
        {
            // The members below extend ITaxReturn, so COM clients get at them through this
            // interface's own GUID and not the base one.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsMFJMFSCompare"/>.
        /// </summary>
        string IsMFJMFSCompare
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsLivingWithSpouse"/>.
        /// </summary>
        string IsLivingWithSpouse
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="FamilyLinkParentID"/>.
        /// </summary>
        string FamilyLinkParentID
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsKiddieModified"/>.
        /// </summary>
        string IsKiddieModified
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="LastKiddieTransferDate"/>.
        /// </summary>
        string LastKiddieTransferDate
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="NumOfClientsInFamilyLink"/>.
        /// </summary>
        string NumOfClientsInFamilyLink
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="MFJLink"/>.
        /// </summary>
        string MFJLink
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="MFJLinkUID"/>.
        /// </summary>
        string MFJLinkUID
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="MFJSplitID"/>.
        /// </summary>
        string MFJSplitID
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="ThirdPartyDesignee"/>.
        /// </summary>
        string ThirdPartyDesignee
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="DependentStatus"/>.
        /// </summary>
        string DependentStatus
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="SpouseDiedYear"/>.
        /// </summary>
        string SpouseDiedYear
        {
            get;
            set;
        }
        /// <summary>
        /// Gets a Spouse.
        /// </summary>
        IPerson Spouse
        {
            // This is get-only, so callers change the spouse's data through the returned IPerson
            // and cannot replace the object.
            get;
        }
        /// <summary>
        /// Gets a TaxPayer.
        /// </summary>
        IPerson TaxPayer
        {
            get;
        }
        /// <summary>
        /// Gets or sets a <see cref="FilingStatusID"/>.
        /// </summary>
        string FilingStatusID
        {
            get;
            set;
        }
        /// <summary>
        /// Gets a FullName.
        /// </summary>
        string FullName
        {
            // This is read-only and presumably derived from TaxPayer and Spouse; setting names on
            // those objects is the way to change it.
            get;
        }
        /// <summary>
        /// Gets a FullNameLastFirst.
        /// </summary>
        string FullNameLastFirst
        {
            get;
        }
    }
}
