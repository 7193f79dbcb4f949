/*
 * Converts a loosely typed contact record into a ContactDto for the tax return service, which is
 * abstract, so the protected mapper is meant for its derived services. Each DTO field is copied
 * from the source property of the same name. Those properties are resolved at runtime through
 * dynamic binding, so a missing member or an unconvertible value shows up only when the method
 * runs. ContactID is the one field with a default: a null identifier becomes 0.
 */
namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    /// <summary>
    /// Provides Tax Return services.
    /// </summary>
	public abstract partial class TaxReturnService : Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core.ITaxReturnService
    {

        #region Private Methods

        /// <summary>
        /// Maps the contact data.
        /// </summary>
        /// <param name="srcContactData">The source contact data.</param>
        /// <returns>Contact information.</returns>
        protected Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core.ContactDto MapContactData(dynamic srcContactData)
        {
            // If the source is empty, return null
            if (srcContactData == null)
            {
                // A null source yields no DTO at all, not an empty one with ContactID 0, so
                // callers must check the result for null before using it.
                return null;
            }

            // Format the contact data object
            DTOs.Core.ContactDto contactData = new DTOs.Core.ContactDto
            {
                ContactID = srcContactData.ContactID ?? 0,
                CareOfAddressee = srcContactData.CareOfAddressee,
                ApartmentNumber = srcContactData.ApartmentNumber,
                StreetLine1 = srcContactData.StreetLine1,
                StreetLine2 = srcContactData.StreetLine2,
                City = srcContactData.City,
                CityID = srcContactData.CityID,
                State = srcContactData.State,
                StateID = srcContactData.StateID,
                Zipcode = srcContactData.Zipcode,
                DaytimePreference = srcContactData.DaytimePreference,
                HomeTelephone = srcContactData.HomeTelephone,
                WorkTelephone = srcContactData.WorkTelephone,
                WorkTelephoneExt = srcContactData.WorkTelephoneExt,
                FaxNumber = srcContactData.FaxNumber,
                Mobile = srcContactData.Mobile,
                Pager = srcContactData.Pager,
                EmailAddress = srcContactData.EmailAddress,
                IsForeignAddress = srcContactData.IsForeignAddress,
                ForeignRegion = srcContactData.ForeignRegion,
                ForeignPostalcode = srcContactData.ForeignPostalcode,
                ForeignCountry = srcContactData.ForeignCountry
            };

            // Send back the contact data object
            return contactData;
        }

        #endregion
    }
}
