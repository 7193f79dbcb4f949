using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core
{
    /// <summary>
    /// Represents the IPerson.
    /// </summary>
    [ComVisible(true)]
    [Guid("95E99849-87FF-4E5A-99B6-0156395EE1EC")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IPerson
    {
        /// <summary>
        /// Gets or sets a <see cref="PersonID"/>.
        /// </summary>
        long PersonID
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="FirstName"/>.
        /// </summary>
        string FirstName
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="LastName"/>.
        /// </summary>
        string LastName
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="SocialSecurityNumber"/>.
        /// </summary>
        string SocialSecurityNumber
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="DateOfBirth"/>.
        /// </summary>
        string DateOfBirth
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="DateOfDeath"/>.
        /// </summary>
        string DateOfDeath
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsBlind"/>.
        /// </summary>
        string IsBlind
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsDisabled"/>.
        /// </summary>
        string IsDisabled
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsRetired"/>.
        /// </summary>
        string IsRetired
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsDeaf"/>.
        /// </summary>
        string IsDeaf
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsQualified"/>.
        /// </summary>
        string IsQualified
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="Occupation"/>.
        /// </summary>
        string Occupation
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="OccupationID"/>.
        /// </summary>
        string OccupationID
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="Title"/>.
        /// </summary>
        string Title
        {
            get;
            set;
        }
        /// <summary>
        /// Gets a BirthDay.
        /// </summary>
        string BirthDay
        {
            // BirthDay, BirthMonth, BirthYear and Age have no setters, so they can only be
            // derived, most likely from DateOfBirth; change DateOfBirth to change them.
            get;
        }
        /// <summary>
        /// Gets a BirthMonth.
        /// </summary>
        string BirthMonth
        {
            get;
        }
        /// <summary>
        /// Gets a BirthYear.
        /// </summary>
        string BirthYear
        {
            get;
        }
        /// <summary>
        /// Gets a Age.
        /// </summary>
        string Age
        {
            // Age is exposed as a string like every other person field, so callers parse it before
            // doing arithmetic.
            get;
        }
        /// <summary>
        /// Gets or sets a <see cref="Contact"/>.
        /// </summary>
        IContact Contact
        {
            get;
            set;
        }
    }
}
