using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core
{
    /// <summary>
    /// Represents the IContact.
    /// </summary>
    [ComVisible(true)]
    [Guid("48296E0E-7F9F-4203-9F45-9C1241D6B5C4")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IContact
    {
        /// <summary>
        /// Gets or sets a <see cref="ContactID"/>.
        /// </summary>
        long ContactID
        {
            // This is a 64-bit key; COM clients receive it as a LONGLONG (VT_I8), which some
            // late-bound script hosts cannot handle.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="CareOfAddressee"/>.
        /// </summary>
        string CareOfAddressee
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="ApartmentNumber"/>.
        /// </summary>
        string ApartmentNumber
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="StreetLine1"/>.
        /// </summary>
        string StreetLine1
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="StreetLine2"/>.
        /// </summary>
        string StreetLine2
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="City"/>.
        /// </summary>
        string City
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="CityID"/>.
        /// </summary>
        string CityID
        {
            // This sits alongside City as a separate identifier, so keep the two in step when
            // either changes.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="State"/>.
        /// </summary>
        string State
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="StateID"/>.
        /// </summary>
        string StateID
        {
            // This pairs with State in the same way CityID pairs with City.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="Zipcode"/>.
        /// </summary>
        string Zipcode
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="DaytimePreference"/>.
        /// </summary>
        string DaytimePreference
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="HomeTelephone"/>.
        /// </summary>
        string HomeTelephone
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="WorkTelephone"/>.
        /// </summary>
        string WorkTelephone
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="WorkTelephoneExt"/>.
        /// </summary>
        string WorkTelephoneExt
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="FaxNumber"/>.
        /// </summary>
        string FaxNumber
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="Mobile"/>.
        /// </summary>
        string Mobile
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="Pager"/>.
        /// </summary>
        string Pager
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="EmailAddress"/>.
        /// </summary>
        string EmailAddress
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsForeignAddress"/>.
        /// </summary>
        string IsForeignAddress
        {
            // This is a string flag; when it is set, the Foreign* members below apply in place of
            // State and Zipcode.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="ForeignRegion"/>.
        /// </summary>
        string ForeignRegion
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="ForeignPostalcode"/>.
        /// </summary>
        string ForeignPostalcode
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="ForeignCountry"/>.
        /// </summary>
        string ForeignCountry
        {
            get;
            set;
        }
    }
}
