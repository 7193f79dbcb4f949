/*
 * Registers the AutoMapper maps that move data both ways between the data-layer rows (employees,
 * contacts, alternates, dependants, schedules, calls, to-dos and project assignments), the
 * module's models, and Exchange Web Services contacts, appointments, emails and tasks. Maps into
 * Exchange items fill the built-in fields through member rules. AfterMap steps then write custom,
 * extended and legacy properties such as file-as text, phone labels, reminder minutes and link
 * IDs. The maps coming back from Exchange read those same properties, so keys and text formats
 * must match in both directions. Chained AfterMap steps run in order, and later ones read what
 * earlier ones wrote, while reminder minutes use null and -1 as "no reminder" markers that several
 * maps translate.
 */
using System;
using System.Linq;
using AutoMapper;
using LinqLayer;
using static LinqLayer.MyCompany;
using Microsoft.Exchange.WebServices.Data;
using AlneBex.ServiceModel.Infrastructure.Exchange;
using AlroLor.Module.Models;
using Contact = LinqLayer.Contact;

namespace AlroLor.Module.Mappings
{
    public partial class CoreMappings : Profile
    {
        /// <summary>
        /// AutoMapper runs this override when the profile is added to a mapper configuration. Each
        /// CreateMap call registers one source-to-destination pair, and a later Map call picks the
        /// pair by type. Members with no ForMember rule are matched by name. A destination member
        /// with no match keeps whatever value it already had, so renaming a property on either side
        /// can silently stop it being copied.
        /// </summary>
        protected override void Configure()
        {
            //Definition of object mappings.
            //Convert Linq Employee to Reporting Services Employee
            CreateMap<Employee, EmployeeModel>();
            // These pairs have no rules at all: every value moves only through same-named
            // properties, so the employee row and its model must keep matching names and
            // compatible types for a round trip to carry everything.
            CreateMap<EmployeeModel, Employee>();
            // The company info pair works the same way, in both directions, by name alone.
            CreateMap<MyCompanyInfo2, MyCompany2Model>();
            CreateMap<MyCompany2Model, MyCompanyInfo2>();

            // Convert Linq Contact to Reporting Services OTContact
            CreateMap<Contact, OTContactModel>().ForMember(dest => dest.OTLinkID, opt => opt.MapFrom(src => src.ID));
            // The forward map puts the row's ID into the model's OTLinkID, while this reverse map
            // writes the model's ID into ContactID and its ModifiedDateUTC into ModifiedDate as
            // is; no time-zone conversion happens, so ModifiedDate receives a UTC value.
            CreateMap<OTContactModel, Contact>().ForMember(dest => dest.ContactID, opt => opt.MapFrom(src => src.ID))
                .ForMember(dest => dest.ModifiedDate, opt => opt.MapFrom(src => src.ModifiedDateUTC));

            //Convert Linq Alternate Contact to Reporting Services OTContactModel
            CreateMap<AltContact, AlternateModel>().ForMember(dest => dest.OTLinkID, opt => opt.MapFrom(src => src.ID));
            // Same pattern for alternate contacts: the row's ID goes out as OTLinkID, the model's
            // ID comes back in as AltContactID, and ModifiedDateUTC is copied into ModifiedDate.
            CreateMap<AlternateModel, AltContact>().ForMember(dest => dest.AltContactID, opt => opt.MapFrom(src => src.ID))
                .ForMember(dest => dest.ModifiedDate, opt => opt.MapFrom(src => src.ModifiedDateUTC));

            // Convert Linq Dependant to Reporting Services DependentModel
            CreateMap<ContactDependant, DependentModel>().ForMember(dest => dest.OTLinkID, opt => opt.MapFrom(src => src.ID));
            // Same pattern for dependants, with the model's ID landing in FamilyInfoID.
            CreateMap<DependentModel, ContactDependant>().ForMember(dest => dest.FamilyInfoID, opt => opt.MapFrom(src => src.ID))
                .ForMember(dest => dest.ModifiedDate, opt => opt.MapFrom(src => src.ModifiedDateUTC));

            //Convert Reporting Services Contact to Exchange Contact map for adding/modifying
            CreateMap<OTContactModel, global::Microsoft.Exchange.WebServices.Data.Contact>().ForMember(dest => dest.CompanyName, opt => opt.MapFrom(src => src.CompanyName))
                .ForMember(dest => dest.GivenName, opt => opt.MapFrom(src => src.FirstName))
                .ForMember(dest => dest.Surname, opt => opt.MapFrom(src => src.LastName))
                .ForMember(dest => dest.MiddleName, opt => opt.MapFrom(src => src.ContactMiddleInitial))
                .ForMember(dest => dest.Body, opt => opt.MapFrom(src => src.Notes))
                .ForMember(dest => dest.JobTitle, opt => opt.MapFrom(src => src.Title))
                .ForMember(dest => dest.BusinessHomePage, opt => opt.MapFrom(src => src.WebAddress))
                .ForMember(dest => dest.Profession, opt => opt.MapFrom(src => src.Profession))
                .ForMember(dest => dest.PhysicalAddresses, opt => opt.MapFrom(src => new PhysicalAddressEntry
                {
                    City = src.City,
                    CountryOrRegion = src.Country,
                    State = src.State,
                    PostalCode = src.ZipCode,
                    Street = $"{src.AddressLine1}{(string.IsNullOrEmpty(src.AddressLine2) ? "" : $"{src.AddressLine2}")}"
                }))
                .ForMember(dest => dest.PhoneNumbers, opt => opt.MapFrom(src => new PhoneNumberCollection
                {
                    new PhoneNumberEntry(PhoneNumberKey.HomeFax, src.FaxPhone),
                    new PhoneNumberEntry(PhoneNumberKey.HomePhone, src.HomePhone),
                    new PhoneNumberEntry(PhoneNumberKey.MobilePhone, src.MobilePhone),
                    new PhoneNumberEntry(PhoneNumberKey.BusinessPhone,
                        $"{(string.IsNullOrEmpty(src.WorkPhone) ? "" : $"{src.WorkPhone}")}{(string.IsNullOrEmpty(src.WorkExtension) ? "" : $" x{src.WorkExtension}")}")
                }))
                .ForMember(dest => dest.EmailAddresses, opt => opt.MapFrom(src => new EmailAddressEntry { EmailAddress = src.Email }))
                .AfterMap((source, dest) =>
                {
                    // The member rules above fill the built-in fields, building the business
                    // number as WorkPhone plus " x" and WorkExtension when an extension is set:
                    // "123-4567" and "89" give "123-4567 x89". This AfterMap passes each custom
                    // key to a remove call before setting it again from the source, so a key added
                    // later needs both a remove and a set.
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.OTFileAs);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.Tel1Label);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.Tel1Type);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.Tel2Label);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.Tel2Type);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.Tel3Label);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.Tel3Type);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.AddressLine1);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.AddressLine2);

                    // The picture is removed on every run, while the last step below sets it again
                    // only when the model carries both an image ID and image text.
                    dest.RemoveContactPictureProperty();
                    // All three legacy keys removed here are written again below, Department and
                    // OfficeLocation with an "Unknown" fallback.
                    dest.RemoveLegacyProperty(LegacyPropertyKeys.Department);
                    dest.RemoveLegacyProperty(LegacyPropertyKeys.Initials);
                    dest.RemoveLegacyProperty(LegacyPropertyKeys.OfficeLocation);

                    // The file-as text is "Last, First", with the middle initial added after a
                    // space when it is not null or empty: LastName "Doe", FirstName "Jane" and
                    // initial "Q" give "Doe, Jane Q"; with no initial the result is "Doe, Jane".
                    string fileAs;
                    fileAs = string.IsNullOrEmpty(source.ContactMiddleInitial)
                        ? $"{source.LastName}, {source.FirstName}"
                        : $"{source.LastName}, {source.FirstName} {source.ContactMiddleInitial}";
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.OTFileAs, fileAs);
                    // The ?? operator replaces only null, so an empty label or type string is
                    // written as empty rather than falling back to "Tel1" or "BUSINESS". The three
                    // slots default to business, home and mobile, in that order.
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.Tel1Label, source.Tel1LabelCustom ?? "Tel1");
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.Tel1Type, source.Tel1Type ?? "BUSINESS");
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.Tel2Label, source.Tel2LabelCustom ?? "Tel2");
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.Tel2Type, source.Tel2Type ?? "HOME");
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.Tel3Label, source.Tel3LabelCustom ?? "Tel3");
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.Tel3Type, source.Tel3Type ?? "MOBILE");
                    // The address lines are also stored as separate extended properties, and the
                    // interpolation turns a null line into an empty string. The maps back from
                    // Exchange read AddressLine1 and AddressLine2 from these properties, not from
                    // the Street of the physical address.
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.AddressLine1, $"{source.AddressLine1}");
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.AddressLine2, $"{source.AddressLine2}");

                    // Unlike the ?? fallbacks above, string.IsNullOrEmpty also catches an empty
                    // string, so both null and "" become "Unknown" for Department and, below, for
                    // OfficeLocation.
                    dest.SetLegacyProperty(LegacyPropertyKeys.Department,
                        string.IsNullOrEmpty(source.Department) ? "Unknown" : source.Department);
                    // Initials holds the middle initial, or an empty string when it is null. The
                    // map back to a Contact row reads this legacy value when the model's
                    // ContactInitials is null.
                    dest.SetLegacyProperty(LegacyPropertyKeys.Initials,
                        $"{source.ContactMiddleInitial}");
                    dest.SetLegacyProperty(LegacyPropertyKeys.OfficeLocation,
                        string.IsNullOrEmpty(source.OfficeLocation) ? "Unknown" : source.OfficeLocation);
                    // A picture is written only when both the image ID and the image text are
                    // non-empty. The return ends the lambda, so any step added after this guard
                    // would be skipped for contacts without a picture.
                    if (string.IsNullOrEmpty(source.ContactImageUniqueID) || string.IsNullOrEmpty(source.ContactImage))
                        return;
                    // The image text passes through ConvertToByteArray and is attached under the
                    // fixed file name "ContactPicture.jpg".
                    dest.SetContactPictureProperty("ContactPicture.jpg", ConvertToByteArray(source.ContactImage));
                });

            // Convert Reporting Services Alternate Contact to Exchange Contact map for adding/modifying
            CreateMap<AlternateModel, global::Microsoft.Exchange.WebServices.Data.Contact>().ForMember(dest => dest.CompanyName, opt => opt.MapFrom(src => src.CompanyName))
                .ForMember(dest => dest.GivenName, opt => opt.MapFrom(src => src.FirstName))
                .ForMember(dest => dest.Surname, opt => opt.MapFrom(src => src.LastName))
                .ForMember(dest => dest.MiddleName, opt => opt.MapFrom(src => src.ContactMiddleInitial))
                .ForMember(dest => dest.Body, opt => opt.MapFrom(src => src.Notes))
                .ForMember(dest => dest.JobTitle, opt => opt.MapFrom(src => src.Title))
                .ForMember(dest => dest.BusinessHomePage, opt => opt.MapFrom(src => src.WebAddress))
                .ForMember(dest => dest.Profession, opt => opt.MapFrom(src => src.Profession))
                .ForMember(dest => dest.PhysicalAddresses, opt => opt.MapFrom(src => new PhysicalAddressEntry
                {
                    City = src.City,
                    CountryOrRegion = src.Country,
                    State = src.State == null || string.IsNullOrEmpty(src.State.CAbbrev) ? "" : src.State.CAbbrev,
                    PostalCode = src.Zip,
                    Street = $"{src.AddressLine1}{(string.IsNullOrEmpty(src.AddressLine2) ? "" : $"{src.AddressLine2}")}"
                }))
                .ForMember(dest => dest.PhoneNumbers, opt => opt.MapFrom(src => new PhoneNumberCollection
                {
                    new PhoneNumberEntry(PhoneNumberKey.HomeFax, src.Fax),
                    new PhoneNumberEntry(PhoneNumberKey.HomePhone, src.HomePhone),
                    new PhoneNumberEntry(PhoneNumberKey.MobilePhone, src.Mobile),
                    new PhoneNumberEntry(PhoneNumberKey.BusinessPhone,
                        $"{(string.IsNullOrEmpty(src.WorkPhone) ? "" : $"{src.WorkPhone}")}{(string.IsNullOrEmpty(src.WorkExt) ? "" : $" x{src.WorkExt}")}")
                }))
                .ForMember(dest => dest.EmailAddresses, opt => opt.MapFrom(src => new EmailAddressEntry { EmailAddress = src.EmailAddress }))
                .AfterMap((source, dest) =>
                {
                    // Same sequence as the contact map. The member rules above differ: State comes
                    // from State.CAbbrev and becomes "" when State is null or its CAbbrev is null
                    // or empty. The postal code comes from Zip, and fax, mobile, extension and
                    // email come from Fax, Mobile, WorkExt and EmailAddress.
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.OTFileAs);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.Tel1Label);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.Tel1Type);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.Tel2Label);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.Tel2Type);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.Tel3Label);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.Tel3Type);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.AddressLine1);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.AddressLine2);

                    // Department and OfficeLocation are removed here but, unlike in the contact
                    // map, are not written again; Initials is the only legacy key set below.
                    dest.RemoveContactPictureProperty();
                    dest.RemoveLegacyProperty(LegacyPropertyKeys.Department);
                    dest.RemoveLegacyProperty(LegacyPropertyKeys.Initials);
                    dest.RemoveLegacyProperty(LegacyPropertyKeys.OfficeLocation);

                    string fileAs;
                    // File-as follows the same rule as the contact map, with or without the middle
                    // initial.
                    fileAs = string.IsNullOrEmpty(source.ContactMiddleInitial)
                        ? $"{source.LastName}, {source.FirstName}"
                        : $"{source.LastName}, {source.FirstName} {source.ContactMiddleInitial}";
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.OTFileAs, fileAs);
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.Tel1Label, source.Tel1LabelCustom ?? "Tel1");
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.Tel1Type, source.Tel1Type ?? "BUSINESS");
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.Tel2Label, source.Tel2LabelCustom ?? "Tel2");
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.Tel2Type, source.Tel2Type ?? "HOME");
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.Tel3Label, source.Tel3LabelCustom ?? "Tel3");
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.Tel3Type, source.Tel3Type ?? "MOBILE");
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.AddressLine1, $"{source.AddressLine1}");
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.AddressLine2, $"{source.AddressLine2}");

                    dest.SetLegacyProperty(LegacyPropertyKeys.Initials,
                        $"{source.ContactMiddleInitial}");
                    // The picture guard uses the alternate's own image fields; as before,
                    // returning here skips only the picture step because it comes last.
                    if (string.IsNullOrEmpty(source.AlternateContactImageUniqueID) || string.IsNullOrEmpty(source.AlternateContactImage))
                        return;
                    dest.SetContactPictureProperty("ContactPicture.jpg", ConvertToByteArray(source.AlternateContactImage));
                });

            // Convert Reporting Services Dependant to Exchange Contact map for adding/modifying
            CreateMap<DependentModel, global::Microsoft.Exchange.WebServices.Data.Contact>().ForMember(dest => dest.CompanyName, opt => opt.MapFrom(src => src.CompanyName))
                .ForMember(dest => dest.GivenName, opt => opt.MapFrom(src => src.FirstName))
                .ForMember(dest => dest.Surname, opt => opt.MapFrom(src => src.LastName))
                .ForMember(dest => dest.Body, opt => opt.MapFrom(src => src.Notes))
                .ForMember(dest => dest.JobTitle, opt => opt.MapFrom(src => src.Title))
                .ForMember(dest => dest.BusinessHomePage, opt => opt.MapFrom(src => src.WebAddress))
                .ForMember(dest => dest.Profession, opt => opt.MapFrom(src => src.Profession))
                .ForMember(dest => dest.PhysicalAddresses, opt => opt.MapFrom(src => new PhysicalAddressEntry
                {
                    City = src.City,
                    CountryOrRegion = src.Country,
                    State = src.State,
                    PostalCode = src.ZipCode,
                    Street = $"{src.AddressLine1}{(string.IsNullOrEmpty(src.AddressLine2) ? "" : $"{src.AddressLine2}")}"
                }))
                .ForMember(dest => dest.PhoneNumbers, opt => opt.MapFrom(src => new PhoneNumberCollection
                {
                    new PhoneNumberEntry(PhoneNumberKey.HomeFax, src.FaxNumber),
                    new PhoneNumberEntry(PhoneNumberKey.HomePhone, src.HomePhone),
                    new PhoneNumberEntry(PhoneNumberKey.MobilePhone, src.MobileNumber),
                    new PhoneNumberEntry(PhoneNumberKey.BusinessPhone,
                        $"{(string.IsNullOrEmpty(src.WorkPhone) ? "" : $"{src.WorkPhone}")}{(string.IsNullOrEmpty(src.WorkPhoneExt) ? "" : $" x{src.WorkPhoneExt}")}")
                }))
                .ForMember(dest => dest.EmailAddresses, opt => opt.MapFrom(src => new EmailAddressEntry { EmailAddress = src.Email }))
                .AfterMap((source, dest) =>
                {
                    // Dependants have no middle name: the member rules above set no MiddleName,
                    // and fax, mobile and extension come from FaxNumber, MobileNumber and
                    // WorkPhoneExt.
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.OTFileAs);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.Tel1Label);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.Tel1Type);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.Tel2Label);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.Tel2Type);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.Tel3Label);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.Tel3Type);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.AddressLine1);
                    dest.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.AddressLine2);

                    // Initials is neither removed nor set for dependants; Department and
                    // OfficeLocation are the only legacy keys cleared and rewritten.
                    dest.RemoveContactPictureProperty();
                    dest.RemoveLegacyProperty(LegacyPropertyKeys.Department);
                    dest.RemoveLegacyProperty(LegacyPropertyKeys.OfficeLocation);

                    string fileAs;
                    // File-as is always "Last, First", for example "Doe, Jane", because no initial
                    // is used.
                    fileAs = $"{source.LastName}, {source.FirstName}";
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.OTFileAs, fileAs);
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.Tel1Label, source.Tel1LabelCustom ?? "Tel1");
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.Tel1Type, source.Tel1Type ?? "BUSINESS");
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.Tel2Label, source.Tel2LabelCustom ?? "Tel2");
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.Tel2Type, source.Tel2Type ?? "HOME");
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.Tel3Label, source.Tel3LabelCustom ?? "Tel3");
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.Tel3Type, source.Tel3Type ?? "MOBILE");
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.AddressLine1, $"{source.AddressLine1}");
                    dest.SetExtendedProperty(ExtendedPropertyDefinitionKeys.AddressLine2, $"{source.AddressLine2}");

                    // A null or empty Department or OfficeLocation becomes "Unknown", as in the
                    // contact map.
                    dest.SetLegacyProperty(LegacyPropertyKeys.Department,
                        string.IsNullOrEmpty(source.Department) ? "Unknown" : source.Department);
                    dest.SetLegacyProperty(LegacyPropertyKeys.OfficeLocation,
                        string.IsNullOrEmpty(source.OfficeLocation) ? "Unknown" : source.OfficeLocation);
                    // The picture is set only when both DependentImageUniqueID and DependentImage
                    // are non-empty.
                    if (string.IsNullOrEmpty(source.DependentImageUniqueID) || string.IsNullOrEmpty(source.DependentImage))
                        return;
                    dest.SetContactPictureProperty("ContactPicture.jpg", ConvertToByteArray(source.DependentImage));
                });

            //Convert Exchange Contact to Reporting Services Contact
            CreateMap<global::Microsoft.Exchange.WebServices.Data.Contact, EWSContactModel>().ForMember(dest => dest.UniqueID, opt => opt.MapFrom(src => src.Id.UniqueId))
                .ForMember(dest => dest.FullName, opt => opt.MapFrom(src => src.DisplayName))
                .ForMember(dest => dest.BodyText, opt => opt.MapFrom(src => src.Body.Text))
                .ForMember(dest => dest.ContactImageByteArray, opt => opt.MapFrom(src => src.ExtendedProperties.GetContactPictureProperty()))
                .AfterMap((source, dest) =>
                {
                    // The image time stamp is the item's DateTimeCreated, not a modification time.
                    // ToUniversalTime treats a value of Local or Unspecified kind as local time
                    // and shifts it by the machine's UTC offset; a Utc value is returned
                    // unchanged.
                    dest.ContactImageModifiedDateTimeUTC = source.DateTimeCreated.ToUniversalTime();
                });

            //Convert Exchange Contact to Reporting Services Contact
            CreateMap<EWSContactModel, Contact>().ForMember(dest => dest.CompanyName, opt => opt.MapFrom(src => src.CompanyName))
                .ForMember(dest => dest.FirstName, opt => opt.MapFrom(src => src.FirstName))
                .ForMember(dest => dest.LastName, opt => opt.MapFrom(src => src.LastName))
                .ForMember(dest => dest.ContactMiddleInitial, opt => opt.MapFrom(src => src.ContactInitials ?? src.GetLegacyPropertyValue(LegacyPropertyKeys.Initials)))
                .ForMember(dest => dest.Notes, opt => opt.MapFrom(src => src.BodyText))
                .ForMember(dest => dest.Title, opt => opt.MapFrom(src => src.JobTitle))
                .ForMember(dest => dest.WebAddress, opt => opt.MapFrom(src => src.BusinessHomePageURL))
                .ForMember(dest => dest.AddressLine1, opt => opt.MapFrom(src => src.GetExtendedPropertyValue(ExtendedPropertyDefinitionKeys.AddressLine1)))
                .ForMember(dest => dest.AddressLine2, opt => opt.MapFrom(src => src.GetExtendedPropertyValue(ExtendedPropertyDefinitionKeys.AddressLine2)))
                .ForMember(dest => dest.City, opt => opt.MapFrom(src => src.PhysicalAddresses.Any(r => r.Key == PhysicalAddressKey.Business) ? src.PhysicalAddresses.FirstOrDefault(r => r.Key == PhysicalAddressKey.Business).City : string.Empty))
                .ForMember(dest => dest.State, opt => opt.MapFrom(src => src.PhysicalAddresses.Any(r => r.Key == PhysicalAddressKey.Business) ? src.PhysicalAddresses.FirstOrDefault(r => r.Key == PhysicalAddressKey.Business).State : string.Empty))
                .ForMember(dest => dest.ZipCode, opt => opt.MapFrom(src => src.PhysicalAddresses.Any(r => r.Key == PhysicalAddressKey.Business) ? src.PhysicalAddresses.FirstOrDefault(r => r.Key == PhysicalAddressKey.Business).PostalCode : string.Empty))
                .ForMember(dest => dest.Country, opt => opt.MapFrom(src => src.PhysicalAddresses.Any(r => r.Key == PhysicalAddressKey.Business) ? src.PhysicalAddresses.FirstOrDefault(r => r.Key == PhysicalAddressKey.Business).CountryOrRegion : string.Empty))
                .ForMember(dest => dest.FaxPhone, opt => opt.MapFrom(src => src.HasPhoneNumber(PhoneNumberKey.HomeFax) ? src.PhoneNumbers.FirstOrDefault(r => r.Key == PhoneNumberKey.HomeFax).PhoneNumber : string.Empty))
                .ForMember(dest => dest.HomePhone, opt => opt.MapFrom(src => src.HasPhoneNumber(PhoneNumberKey.HomePhone) ? src.PhoneNumbers.FirstOrDefault(r => r.Key == PhoneNumberKey.HomePhone).PhoneNumber : string.Empty))
                .ForMember(dest => dest.MobilePhone, opt => opt.MapFrom(src => src.HasPhoneNumber(PhoneNumberKey.MobilePhone) ? src.PhoneNumbers.FirstOrDefault(r => r.Key == PhoneNumberKey.MobilePhone).PhoneNumber : string.Empty))
                .ForMember(dest => dest.WorkPhone, opt => opt.MapFrom(src => src.HasPhoneNumber(PhoneNumberKey.BusinessPhone) ? src.PhoneNumbers.FirstOrDefault(r => r.Key == PhoneNumberKey.BusinessPhone).PhoneNumber.Split(new[] { " x" }, StringSplitOptions.None)[0] : string.Empty))
                .ForMember(dest => dest.WorkExtension, opt => opt.MapFrom(src => src.HasPhoneNumber(PhoneNumberKey.BusinessPhone) ? src.PhoneNumbers.FirstOrDefault(r => r.Key == PhoneNumberKey.BusinessPhone).PhoneNumber.Split(new[] { " x" }, StringSplitOptions.None).Skip(1).FirstOrDefault() : string.Empty))
                .ForMember(dest => dest.EmailAddress, opt => opt.MapFrom(src => src.EmailAddresses.Any(r => r.Key == EmailAddressKey.EmailAddress1) ? src.EmailAddresses.FirstOrDefault(r => r.Key == EmailAddressKey.EmailAddress1).Address : string.Empty))
                .ForMember(dest => dest.ContactImage, opt => opt.MapFrom(src => src.ContactImageByteArray))
                .ForMember(dest => dest.UniqueID, opt => opt.MapFrom(src => src.UniqueID))
                .AfterMap((source, dest) =>
                {
                    // ContactImageUniqueID takes the item's UniqueID only when picture bytes were
                    // read, and is null otherwise. The outbound contact map writes a picture only
                    // when both the image ID and the image are non-empty, so a row read back
                    // without a picture sends none out.
                    dest.ContactImageUniqueID = source.ContactImageByteArray != null ? source.UniqueID : null;
                });
            // As in the Contact row map above, WorkPhone is the business number's text before the
            // first " x" and the extension is the piece after it: "123-4567 x89" gives "123-4567"
            // and "89", and a number with no " x" gives the whole number and a null extension.
            // StateID is looked up by GetStateIDFromCAbbrev from the business address's state, or
            // from "" when there is no business address.
            CreateMap<EWSContactModel, AltContact>().ForMember(dest => dest.FirstName, opt => opt.MapFrom(src => src.FirstName))
                .ForMember(dest => dest.LastName, opt => opt.MapFrom(src => src.LastName))
                .ForMember(dest => dest.Notes, opt => opt.MapFrom(src => src.BodyText))
                .ForMember(dest => dest.Title, opt => opt.MapFrom(src => src.JobTitle))
                .ForMember(dest => dest.Profession, opt => opt.MapFrom(src => src.Profession))
                .ForMember(dest => dest.AddressLine1, opt => opt.MapFrom(src => src.GetExtendedPropertyValue(ExtendedPropertyDefinitionKeys.AddressLine1)))
                .ForMember(dest => dest.AddressLine2, opt => opt.MapFrom(src => src.GetExtendedPropertyValue(ExtendedPropertyDefinitionKeys.AddressLine2)))
                .ForMember(dest => dest.City, opt => opt.MapFrom(src => src.PhysicalAddresses.Any(r => r.Key == PhysicalAddressKey.Business) ? src.PhysicalAddresses.FirstOrDefault(r => r.Key == PhysicalAddressKey.Business).City : string.Empty))
                .ForMember(dest => dest.StateID, opt => opt.MapFrom(src => GetStateIDFromCAbbrev(src.PhysicalAddresses.Any(r => r.Key == PhysicalAddressKey.Business) ? src.PhysicalAddresses.FirstOrDefault(r => r.Key == PhysicalAddressKey.Business).State : string.Empty)))
                .ForMember(dest => dest.Zip, opt => opt.MapFrom(src => src.PhysicalAddresses.Any(r => r.Key == PhysicalAddressKey.Business) ? src.PhysicalAddresses.FirstOrDefault(r => r.Key == PhysicalAddressKey.Business).PostalCode : string.Empty))
                .ForMember(dest => dest.Country, opt => opt.MapFrom(src => src.PhysicalAddresses.Any(r => r.Key == PhysicalAddressKey.Business) ? src.PhysicalAddresses.FirstOrDefault(r => r.Key == PhysicalAddressKey.Business).CountryOrRegion : string.Empty))
                .ForMember(dest => dest.Fax, opt => opt.MapFrom(src => src.HasPhoneNumber(PhoneNumberKey.HomeFax) ? src.PhoneNumbers.FirstOrDefault(r => r.Key == PhoneNumberKey.HomeFax).PhoneNumber : string.Empty))
                .ForMember(dest => dest.HomePhone, opt => opt.MapFrom(src => src.HasPhoneNumber(PhoneNumberKey.HomePhone) ? src.PhoneNumbers.FirstOrDefault(r => r.Key == PhoneNumberKey.HomePhone).PhoneNumber : string.Empty))
                .ForMember(dest => dest.Mobile, opt => opt.MapFrom(src => src.HasPhoneNumber(PhoneNumberKey.MobilePhone) ? src.PhoneNumbers.FirstOrDefault(r => r.Key == PhoneNumberKey.MobilePhone).PhoneNumber : string.Empty))
                .ForMember(dest => dest.WorkPhone, opt => opt.MapFrom(src => src.HasPhoneNumber(PhoneNumberKey.BusinessPhone) ? src.PhoneNumbers.FirstOrDefault(r => r.Key == PhoneNumberKey.BusinessPhone).PhoneNumber.Split(new[] { " x" }, StringSplitOptions.None)[0] : string.Empty))
                .ForMember(dest => dest.WorkExt, opt => opt.MapFrom(src => src.HasPhoneNumber(PhoneNumberKey.BusinessPhone) ? src.PhoneNumbers.FirstOrDefault(r => r.Key == PhoneNumberKey.BusinessPhone).PhoneNumber.Split(new[] { " x" }, StringSplitOptions.None).Skip(1).FirstOrDefault() : string.Empty))
                .ForMember(dest => dest.EmailAddress, opt => opt.MapFrom(src => src.EmailAddresses.Any(r => r.Key == EmailAddressKey.EmailAddress1) ? src.EmailAddresses.FirstOrDefault(r => r.Key == EmailAddressKey.EmailAddress1).Address : string.Empty));
            // City, state, postal code and country are read only from the entry keyed Business,
            // and each becomes an empty string when there is no such entry. Email comes only from
            // EmailAddress1, and UniqueID is carried over unchanged.
            CreateMap<EWSContactModel, ContactDependant>().ForMember(dest => dest.FirstName, opt => opt.MapFrom(src => src.FirstName))
                .ForMember(dest => dest.LastName, opt => opt.MapFrom(src => src.LastName))
                .ForMember(dest => dest.Notes, opt => opt.MapFrom(src => src.BodyText))
                .ForMember(dest => dest.AddressLine1, opt => opt.MapFrom(src => src.GetExtendedPropertyValue(ExtendedPropertyDefinitionKeys.AddressLine1)))
                .ForMember(dest => dest.AddressLine2, opt => opt.MapFrom(src => src.GetExtendedPropertyValue(ExtendedPropertyDefinitionKeys.AddressLine2)))
                .ForMember(dest => dest.City, opt => opt.MapFrom(src => src.PhysicalAddresses.Any(r => r.Key == PhysicalAddressKey.Business) ? src.PhysicalAddresses.FirstOrDefault(r => r.Key == PhysicalAddressKey.Business).City : string.Empty))
                .ForMember(dest => dest.State, opt => opt.MapFrom(src => src.PhysicalAddresses.Any(r => r.Key == PhysicalAddressKey.Business) ? src.PhysicalAddresses.FirstOrDefault(r => r.Key == PhysicalAddressKey.Business).State : string.Empty))
                .ForMember(dest => dest.ZipCode, opt => opt.MapFrom(src => src.PhysicalAddresses.Any(r => r.Key == PhysicalAddressKey.Business) ? src.PhysicalAddresses.FirstOrDefault(r => r.Key == PhysicalAddressKey.Business).PostalCode : string.Empty))
                .ForMember(dest => dest.Country, opt => opt.MapFrom(src => src.PhysicalAddresses.Any(r => r.Key == PhysicalAddressKey.Business) ? src.PhysicalAddresses.FirstOrDefault(r => r.Key == PhysicalAddressKey.Business).CountryOrRegion : string.Empty))
                .ForMember(dest => dest.FaxNumber, opt => opt.MapFrom(src => src.HasPhoneNumber(PhoneNumberKey.HomeFax) ? src.PhoneNumbers.FirstOrDefault(r => r.Key == PhoneNumberKey.HomeFax).PhoneNumber : string.Empty))
                .ForMember(dest => dest.HomePhone, opt => opt.MapFrom(src => src.HasPhoneNumber(PhoneNumberKey.HomePhone) ? src.PhoneNumbers.FirstOrDefault(r => r.Key == PhoneNumberKey.HomePhone).PhoneNumber : string.Empty))
                .ForMember(dest => dest.MobileNumber, opt => opt.MapFrom(src => src.HasPhoneNumber(PhoneNumberKey.MobilePhone) ? src.PhoneNumbers.FirstOrDefault(r => r.Key == PhoneNumberKey.MobilePhone).PhoneNumber : string.Empty))
                .ForMember(dest => dest.WorkPhone, opt => opt.MapFrom(src => src.HasPhoneNumber(PhoneNumberKey.BusinessPhone) ? src.PhoneNumbers.FirstOrDefault(r => r.Key == PhoneNumberKey.BusinessPhone).PhoneNumber.Split(new[] { " x" }, StringSplitOptions.None)[0] : string.Empty))
                .ForMember(dest => dest.WorkPhoneExt, opt => opt.MapFrom(src => src.HasPhoneNumber(PhoneNumberKey.BusinessPhone) ? src.PhoneNumbers.FirstOrDefault(r => r.Key == PhoneNumberKey.BusinessPhone).PhoneNumber.Split(new[] { " x" }, StringSplitOptions.None).Skip(1).FirstOrDefault() : string.Empty))
                .ForMember(dest => dest.Email, opt => opt.MapFrom(src => src.EmailAddresses.Any(r => r.Key == EmailAddressKey.EmailAddress1) ? src.EmailAddresses.FirstOrDefault(r => r.Key == EmailAddressKey.EmailAddress1).Address : string.Empty))
                .ForMember(dest => dest.UniqueID, opt => opt.MapFrom(src => src.UniqueID));
            
            //Convert Exchange Appointment to Reporting Services Schedule
            CreateMap<Schedule, AppointmentModel>().ForMember(dest => dest.Duration, opt => opt.MapFrom(src => (int)Math.Round(60 * src.ScheduleHours)))
                .ForMember(dest => dest.Location, opt => opt.MapFrom(src => src.ScheduleTable.fldLocation))
                .ForMember(dest => dest.AssociatedEmployees, opt => opt.MapFrom(src => src.ScheduleMultipleStaffIDs))
                .AfterMap((source, dest) =>
                {
                    // Above, Duration is ScheduleHours times 60 rounded to whole minutes, so 1.25
                    // hours give 75. A reminder is kept only when OTReminder is true and at least
                    // one stored value exists; when both exist, the reminder time takes priority
                    // over the stored minutes.
                    if (source.OTReminder == true && (source.OTReminderMinutes != null || source.OTReminderDateTime != null)) // Either value is sufficient to know the user chose to use Reminder
                    {
                        if (source.OTReminderDateTime != null)
                        {
                            // Minutes are counted back from the begin: begin 10:00 and reminder
                            // 09:45 give 15. The int cast truncates, so 14.9 minutes becomes 14,
                            // and a reminder set after the begin gives a negative count.
                            dest.OTReminderMinutes = (int)(source.ScheduleBegin - source.OTReminderDateTime.Value).TotalMinutes; // Alert when the result is true, if user has the field. Only populated when an appointment is "Repeating". Use DateTime with precision for the difference.
                        }
                        else
                        {
                            // The reminder time is null here, so the stored minutes are copied
                            // unchanged.
                            dest.OTReminderMinutes = source.OTReminderMinutes; // Alert when the result is true, if user has the field. Only populated when an appointment is "Repeating". Legacy mapping, but as of 7/18/2018 not used.
                        }
                    }
                    else
                    {
                        // When OTReminder is not true, or both reminder values are null, the model
                        // gets no reminder minutes.
                        dest.OTReminderMinutes = null;
                    }

                    // A repeat ID greater than zero gives every item in that series the same
                    // "OTRpeatApt-" link. Otherwise the link is built from the schedule's own ID.
                    if (source.ScheduleRepeatID > 0)
                        dest.OTLinkID = String.Format("{0}{1}", "OTRpeatApt-", source.ScheduleRepeatID);
                    else
                        dest.OTLinkID = String.Format("{0}{1}", "OTApt-", source.ScheduleID);
                });
            // The model's ID becomes ScheduleID, ModifiedDateUTC goes into ModifiedDate, and
            // LocationDescription goes into Location. AssociatedEmployees is ignored, so this map
            // leaves the schedule's own list untouched. The begin, end and all-day flag go through
            // SetBeginEndTime after the member rules have run.
            CreateMap<AppointmentModel, Schedule>().ForMember(dest => dest.ScheduleID, opt => opt.MapFrom(src => src.ID))
                .ForMember(dest => dest.ModifiedDate, opt => opt.MapFrom(src => src.ModifiedDateUTC))
                .ForMember(dest => dest.Location, opt => opt.MapFrom(src => src.LocationDescription))
                .ForMember(dest => dest.AssociatedEmployees, opt => opt.Ignore())
                // The row's begin has no setter of its own: the begin and end are set together.
                .AfterMap((source, dest) => dest.SetBeginEndTime(source.ScheduleBegin, source.ScheduleEnd, source.IsAllDay));

            //Convert Exchange Appointment to Repeating Schedule Entries
            CreateMap<Schedule, tblScheduleRepeat>().ForMember(dest => dest.fldCreatedDate, opt => opt.MapFrom(src => src.CreatedDateUTC))
                .ForMember(dest => dest.fldCreatedStaffID, opt => opt.MapFrom(src => src.CreatedByEmployeeID))
                .ForMember(dest => dest.fldScheduleContactID, opt => opt.MapFrom(src => src.ScheduleContactID))
                .ForMember(dest => dest.fldDisplayAs, opt => opt.MapFrom(src => src.DisplayAs))
                .ForMember(dest => dest.fldScheduleEmployeeID, opt => opt.MapFrom(src => src.ScheduleEmployeeID))
                .ForMember(dest => dest.fldLocationID, opt => opt.MapFrom(src => src.LocationID))
                .ForMember(dest => dest.fldScheduleTypeID, opt => opt.MapFrom(src => src.ScheduleTypeID));
            
            //Convert Reporting Services Calendar into Exchange Appointment to add
            CreateMap<global::Microsoft.Exchange.WebServices.Data.Appointment, EWSAppointmentModel>().ForMember(dest => dest.UniqueID, opt => opt.MapFrom(src => src.Id.UniqueId))
                .ForMember(dest => dest.BodyText, opt => opt.MapFrom(src => src.Body.Text))
                .ForMember(dest => dest.DurationMinutes, opt => opt.MapFrom(src => (int)src.Duration.TotalMinutes))
                .ForMember(dest => dest.Recurrence, opt => opt.MapFrom(src => src.Recurrence))
                .ForMember(dest => dest.NumberOfOccurrences, opt => opt.MapFrom(src => src.Recurrence != null ? src.Recurrence.EndDate.HasValue ? src.GetRecurrenceRange().NumberOfOccurrences : 0 : 0))
                .AfterMap((source, dest) => { dest.OTReminderMinutes = source.IsReminderSet == true ? source.ReminderMinutesBeforeStart : (int?)null; })
                .AfterMap((src, dest) =>
                {
                    // If the property is missing, the model gets an empty string, never null.
                    ExtendedProperty someProperty = src.ExtendedProperties.FirstOrDefault(prop => prop.PropertyDefinition.Equals(OMXUtility.extendedPropertyOTLinkID));
                    // This second AfterMap runs after the one that set OTReminderMinutes, which is
                    // null unless IsReminderSet is true. The found value is cast to String, so the
                    // property must hold text. Earlier in this map, DurationMinutes truncates
                    // (90.9 minutes gives 90), and NumberOfOccurrences comes from
                    // GetRecurrenceRange only when the recurrence has an EndDate, otherwise 0.
                    dest.OTLinkID = someProperty == null ? String.Empty : ((String)someProperty.Value);
                });

            //Convert Reporting Services Calendar into Exchange Appointment to add
            CreateMap<EWSAppointmentModel, global::Microsoft.Exchange.WebServices.Data.Appointment>().ForMember(dest => dest.Body, opt => opt.MapFrom(src => src.Body != null ? src.Body : new MessageBody(src.BodyText)))
                .ForMember(dest => dest.Recurrence, opt => opt.MapFrom(src => src.Recurrence))
                .AfterMap((source, dest) =>
                {
                    // Body is the model's MessageBody when it has one, otherwise a new one built
                    // from BodyText. Only a recurrence with an end date makes the item
                    // Confidential; a single appointment or an open-ended series is Normal.
                    if (source.Recurrence != null && source.Recurrence.EndDate != null) //Reminders can only be added at start of a Recurring Series, this both restricts reminders and speeds up code execution time.
                    {
                        dest.Sensitivity = Sensitivity.Confidential; // Mark Sensitive
                    }
                    else
                    {
                        dest.Sensitivity = Sensitivity.Normal; // Mark normal
                    }

                    // Start and End are read after the member rules ran and are formatted by
                    // DateTime's default ToString for the current culture.
                    var startDate = dest.Start.ToString();
                    var endDate = dest.End.ToString();
                    var strEventText = $"This is a Confidential Obligation Tracker Appointment Event.\r\nStart Date: {startDate}\r\nEnd Date: {endDate}";
                    // The custom OTLinkID holds the model's ScheduleID as Int32; this map writes
                    // no text link.
                    dest.SetCustomProperty(ExtendedPropertyDefinitionKeys.OTLinkID, AlneBex.ServiceModel.Domain.Exchange.ExtendedPropertyType.Int32, source.ScheduleID);
                    // A null reminder is stored as -1, the value the other appointment maps read
                    // as no reminder.
                    dest.SetCustomProperty(ExtendedPropertyDefinitionKeys.OTReminderMinutes, AlneBex.ServiceModel.Domain.Exchange.ExtendedPropertyType.Int32, source.OTReminderMinutes ?? -1);
                    dest.SetCustomProperty(ExtendedPropertyDefinitionKeys.EventText, AlneBex.ServiceModel.Domain.Exchange.ExtendedPropertyType.String, strEventText);
                }); // Need an entry to track Reminders for ophanned appointments.

            //Convert Reporting Services Calendar into Exchange Appointment to update
            CreateMap<global::Microsoft.Exchange.WebServices.Data.Appointment, global::Microsoft.Exchange.WebServices.Data.Appointment>()
                .AfterMap((source, dest) =>
                {
                    // After AutoMapper's by-name copy, sensitivity and the reminder are decided.
                    // For a series with an end date, the reminder falls due the stored
                    // OTReminderMinutes before Start: a Start of 09:00 with 15 stored gives 08:45.
                    if (source.Recurrence != null && source.Recurrence.EndDate != null) //Reminders can only be added at start of a Recurring Series, this both restricts reminders and speeds up code execution time.
                    {
                        dest.Sensitivity = Sensitivity.Confidential; // Mark Sensitive
                        // Start is turned into text and parsed back using the current culture, and
                        // the stored minutes are cast to double and negated before AddMinutes.
                        if (source.Start != null) dest.ReminderDueBy = DateTime.Parse(dest.Start.ToString()).AddMinutes((double)source.GetCustomPropertyValue(ExtendedPropertyDefinitionKeys.OTReminderMinutes) * -1.0);
                    }
                    else
                    {
                        dest.Sensitivity = Sensitivity.Normal; // Mark normal
                        // Any other item is made Normal and has its reminder switched off.
                        dest.IsReminderSet = false;
                    }

                    // When a reminder is on, the event text shows ReminderDueBy in place of Start
                    // as its start date.
                    var startDate = dest.IsReminderSet
                        ? dest.ReminderDueBy.ToString()
                        : dest.Start.ToString();
                    var endDate = dest.End.ToString();
                    // typeof inside the interpolation writes the full type name of
                    // RepeatAppointmentModel into the text.
                    var strEventText = $"This is a Confidential Obligation Tracker Appointment Event Type: {typeof(RepeatAppointmentModel)}\r\nStart Date: {startDate}\r\nEnd Date: {endDate}";

                    if (source.Body != null) dest.Body = source.Body; else dest.Body = new MessageBody(source.Body); // -Keep-
                    // Only EventText is written here; this map sets no OTLinkID or
                    // OTReminderMinutes property of its own.
                    dest.SetCustomProperty(ExtendedPropertyDefinitionKeys.EventText, AlneBex.ServiceModel.Domain.Exchange.ExtendedPropertyType.String, strEventText);
                }); // Used for Repeating Connectivity for both EWS

            //Convert Reporting Services Calendar into Exchange Appointment to update
            CreateMap<AppointmentModel, global::Microsoft.Exchange.WebServices.Data.Appointment>().ForMember(dest => dest.Body, opt => opt.MapFrom(src => src.Notes))
                .ForMember(dest => dest.Location, opt => opt.MapFrom(src => src.LocationDescription))
                .AfterMap((src, dest) =>
                {
                    // The first AfterMap sets the times through SetEWSTimes from the begin, the
                    // duration in minutes and the all-day flag. It builds the subject with
                    // GetEWSSubject from the display text, the status flags and the company name.
                    // The second AfterMap runs after it, so its event text sees these times.
                    SetEWSTimes(dest, src.ScheduleBegin, src.Duration, src.IsAllDay);
                    dest.Subject = GetEWSSubject(src.DisplayAs, src.Confirmed, src.Cancelled, src.Completed, src.CompanyName);
                })
                .AfterMap((source, dest) =>
                {
                    // Confidential marks a non-repeating appointment with a real reminder count;
                    // both null and -1 count as no reminder and give Normal.
                    if (source.OTReminderMinutes != null && source.OTReminderMinutes != -1) // Case Non-repeating default value: null. Case Repeating Default: "-1". Case Repeating with reminder values.
                    {
                        // Mark Sensitive, but doesn't populate dest.ReminderDueBy field.
                        // This is a bug in EWS. Work-around is to use Recurring events.
                        // Recurring events should be Normal sensitivity so as not to break other functionality.
                        dest.Sensitivity = Sensitivity.Confidential;
                    }
                    else
                    {
                        dest.Sensitivity = Sensitivity.Normal; // Mark normal
                    }

                    var startDate = dest.Start.ToString();
                    var endDate = dest.End.ToString();
                    var strEventText = $"This is a Confidential Obligation Tracker Appointment Event.\r\nStart Date: {startDate}\r\nEnd Date: {endDate}";
                    // Two link values are written: the custom OTLinkID as Int32 from the model's
                    // ID, and the extended property OMXUtility.extendedPropertyOTLinkID as the
                    // model's text link, for example "OTApt-42". The second is the one that the
                    // map from Appointment to EWSAppointmentModel reads back as OTLinkID.
                    dest.SetCustomProperty(ExtendedPropertyDefinitionKeys.OTLinkID, AlneBex.ServiceModel.Domain.Exchange.ExtendedPropertyType.Int32, source.ID);
                    dest.SetExtendedProperty(OMXUtility.extendedPropertyOTLinkID, source.OTLinkID);
                    // A null reminder is stored as -1, matching the add map.
                    dest.SetCustomProperty(ExtendedPropertyDefinitionKeys.OTReminderMinutes, AlneBex.ServiceModel.Domain.Exchange.ExtendedPropertyType.Int32, source.OTReminderMinutes ?? -1);
                    dest.SetCustomProperty(ExtendedPropertyDefinitionKeys.EventText, AlneBex.ServiceModel.Domain.Exchange.ExtendedPropertyType.String, strEventText);
                });

            //Simple mapping. Same as {AppointmentModel, Appointment}. Assignment made to get around type compile errors.
            //Convert Reporting Services Calendar into Exchange Appointment to update
            CreateMap<RepeatAppointmentModel, global::Microsoft.Exchange.WebServices.Data.Appointment>().ForMember(dest => dest.Body, opt => opt.MapFrom(src => src.Notes))
                .ForMember(dest => dest.Location, opt => opt.MapFrom(src => src.Location))
                .ForMember(dest => dest.Start, opt => opt.MapFrom(src => src.Start))
                .AfterMap((src, dest) =>
                {
                    // Only Single and Exception items get new times from SetEWSTimes. For other
                    // types, such as a series master, only the member rule above sets Start, and
                    // this step leaves End alone. The subject uses the model's Contact in place of
                    // a company name.
                    if (dest.AppointmentType == AppointmentType.Single || dest.AppointmentType == AppointmentType.Exception)
                        SetEWSTimes(dest, src.Start, src.Duration, src.IsAllDay);
                    dest.Subject = GetEWSSubject(src.DisplayAs, src.Confirmed, src.Cancelled, src.Completed, src.Contact);
                })
                .AfterMap((source, dest) =>
                {
                    //Always Normal sensitivity on Repeating Appointments. Required  in accordance with Exchange team and limitations in Exchange Web Services.
                    dest.Sensitivity = Sensitivity.Normal; // Mark normal

                    // The series' link ("OTRpeatApt-"), reminder minutes and event text are set.
                    var startDate = dest.Start.ToString();
                    // The event text names the RepeatAppointmentModel type and uses Start and End
                    // as they stand after the first AfterMap.
                    var endDate = dest.End.ToString();
                    var strEventText = $"This is a Confidential Obligation Tracker Appointment Event Type: {typeof(RepeatAppointmentModel)}\r\nStart Date: {startDate}\r\nEnd Date: {endDate}";
                    // Unlike the single-appointment map, no Int32 OTLinkID custom property is
                    // written. The series is linked only through the text property set below, for
                    // example "OTRpeatApt-7".
                    dest.SetCustomProperty(ExtendedPropertyDefinitionKeys.OTReminderMinutes, AlneBex.ServiceModel.Domain.Exchange.ExtendedPropertyType.Int32, source.OTReminderMinutes ?? -1);
                    dest.SetCustomProperty(ExtendedPropertyDefinitionKeys.EventText, AlneBex.ServiceModel.Domain.Exchange.ExtendedPropertyType.String, strEventText);
                    dest.SetExtendedProperty(OMXUtility.extendedPropertyOTLinkID, source.OTLinkID);
                });

            //Want to stop auto-mapping silently in magic strings so using a new map for every object inheritance situation. Model to Model works.
            CreateMap<RecurrenceModel, global::Microsoft.Exchange.WebServices.Data.Appointment>()
                .AfterMap((source, dest) =>
                    {
                        // The first AfterMap builds one new Appointment for each entry of
                        // RecurrenceList, bound to the destination's Service, and adds each to
                        // AppointmentsInSeries. The counter makes the first entry enumerated the
                        // head: only it gets the event text and its real reminder minutes, and
                        // later entries get -1.
                        int eventCounter = 0; //Used as a notification counter to schedule only one reminder when making Repeats

                        foreach (var recurrence in source.RecurrenceList)
                        {
                            // Each occurrence copies its body, times, all-day flag, location,
                            // free/busy status, subject and sensitivity from the entry's Value.
                            var appointment = new Microsoft.Exchange.WebServices.Data.Appointment(dest.Service)
                            {
                                Body = recurrence.Value.Notes,
                                Start = recurrence.Value.Start,
                                End = recurrence.Value.End,
                                IsAllDayEvent = recurrence.Value.IsAllDayEvent,
                                Location = recurrence.Value.Location,
                                LegacyFreeBusyStatus = recurrence.Value.LegacyFreeBusyStatus,
                                Subject = recurrence.Value.Subject,
                                Sensitivity = recurrence.Value.Sensitivity
                            };

                            // The Exchange reminder is off on every occurrence, the head included;
                            // the head's minutes are kept only in the OTReminderMinutes custom
                            // property.
                            appointment.IsReminderSet = false;

                            if (eventCounter < 1)
                            {
                                var startDate = appointment.Start.ToString();
                                var endDate = appointment.End.ToString();
                                var strEventText = $"This is a Confidential Obligation Tracker Appointment Event Type: {typeof(RecurrenceModel)}\r\nStart Date: {startDate}\r\nEnd Date: {endDate}"; //This is the EForm obligation
                                // Every occurrence, head or not, carries its own ScheduleID as the
                                // Int32 OTLinkID.
                                appointment.SetCustomProperty(ExtendedPropertyDefinitionKeys.OTLinkID, AlneBex.ServiceModel.Domain.Exchange.ExtendedPropertyType.Int32, recurrence.Value.ScheduleID);
                                appointment.SetCustomProperty(ExtendedPropertyDefinitionKeys.OTReminderMinutes, AlneBex.ServiceModel.Domain.Exchange.ExtendedPropertyType.Int32, recurrence.Value.OTReminderMinutes ?? -1);
                                appointment.SetCustomProperty(ExtendedPropertyDefinitionKeys.EventText, AlneBex.ServiceModel.Domain.Exchange.ExtendedPropertyType.String, strEventText); // this is the head reminder

                                eventCounter++;
                            }
                            else
                            {
                                // Maintains an ID for all subsequent recurring appointments
                                // These ID's will not be used in Obligation Tracker. See item ScheduleContactID. Also repairs the ID, e.g. "209" in recurring dates
                                // and assigns it another ID "Events in Series" which holds the master event. This is the ID used by OT to make link between
                                // schedule int and Exchange item. Overwrites and maintains the ScheduleContactID for all but the "head" Reminder in the Recurring Appointment.
                                appointment.SetCustomProperty(ExtendedPropertyDefinitionKeys.OTLinkID, AlneBex.ServiceModel.Domain.Exchange.ExtendedPropertyType.Int32, recurrence.Value.ScheduleID);
                                // Later occurrences store -1, which the appointment maps read as
                                // no reminder.
                                appointment.SetCustomProperty(ExtendedPropertyDefinitionKeys.OTReminderMinutes, AlneBex.ServiceModel.Domain.Exchange.ExtendedPropertyType.Int32, -1); // Setting -1 Means dont have a reminder
                            }

                            // Occurrences are added in the order RecurrenceList enumerates them,
                            // and that order also decides which one is the head.
                            dest.AppointmentsInSeries.Add(appointment);
                        }
                    })
                .AfterMap((src, dest) =>
                {
                    // The second AfterMap runs after the occurrences are built and sets the
                    // pattern. Extensions.Time is given PatternStart and TimeOfDay to produce the
                    // pattern's start, and the end date below is produced the same way from
                    // PatternEnd.
                    DateTime patternStart = Extensions.Time(src.PatternStart, src.TimeOfDay);
                    // A RecurrenceType not listed leaves dest.Recurrence as it was before this
                    // step, and the EndDate assignment below then acts on that value.
                    switch (src.RecurrenceType)
                    {
                        case OMXUtility.RecurrenceType.Daily:
                            // The pattern repeats every Interval days, so Interval 2 gives every
                            // other day.
                            dest.Recurrence = new Recurrence.DailyPattern(patternStart, src.Interval);
                            break;
                        case OMXUtility.RecurrenceType.Weekly:
                            // The pattern repeats every Interval weeks on the days GetEWSWeekDays
                            // builds from WeekDays.
                            dest.Recurrence = new Recurrence.WeeklyPattern(patternStart, src.Interval, GetEWSWeekDays(src.WeekDays));
                            break;
                        case OMXUtility.RecurrenceType.Monthly:
                            // The pattern falls on day-of-month Day every Interval months, so Day
                            // 15 and Interval 3 give the 15th of every third month.
                            dest.Recurrence = new Recurrence.MonthlyPattern(patternStart, src.Interval, src.Day);
                            break;
                        case OMXUtility.RecurrenceType.MonthNth:
                            // Instance counts from 1 while DayOfTheWeekIndex counts from 0 (First
                            // through Last), so Instance 1 gives First, 2 gives Second and 5 gives
                            // Last. GetEWSDayOfTheWeek picks the weekday from WeekDays.
                            dest.Recurrence = new Recurrence.RelativeMonthlyPattern(patternStart, src.Interval, GetEWSDayOfTheWeek(src.WeekDays), (DayOfTheWeekIndex)(src.Instance - 1));
                            break;
                        case OMXUtility.RecurrenceType.Yearly:
                            // Month is cast straight to the Month enum, which numbers January as
                            // 1, so Month 3 gives March; Day is the day of that month, and no
                            // interval is used.
                            dest.Recurrence = new Recurrence.YearlyPattern(patternStart, (Month)src.Month, src.Day);
                            break;
                        case OMXUtility.RecurrenceType.YearNth:
                            // The Instance offset is the same as in the monthly Nth case, within
                            // the month given by Month.
                            dest.Recurrence = new Recurrence.RelativeYearlyPattern(patternStart, (Month)src.Month, GetEWSDayOfTheWeek(src.WeekDays), (DayOfTheWeekIndex)(src.Instance - 1));
                            break;
                    }
                    // The series ends on PatternEnd at the same time of day as the pattern start.
                    dest.Recurrence.EndDate = Extensions.Time(src.PatternEnd, src.TimeOfDay);
                });

            //Convert Exchange Appointment to Obligation Tracker Schedule
            CreateMap<EWSAppointmentModel, Schedule>().ForMember(dest => dest.Notes, opt => opt.MapFrom(src => src.BodyText))
                .ForMember(dest => dest.ScheduleBegin, opt => opt.MapFrom(src => src.Start))
                .ForMember(dest => dest.Popup, opt => opt.MapFrom(src => src.OTReminderMinutes != null))
                .AfterMap((source, dest) =>
                {
                    // A reminder exists exactly when OTReminderMinutes is not null, the same test
                    // Popup uses above. SetBeginEndTime runs after the ScheduleBegin member rule,
                    // so it decides the final begin, end and all-day flag.
                    dest.OTReminder = source.OTReminderMinutes != null;
                    dest.OTReminderMinutes = source.OTReminderMinutes;
                    dest.SetBeginEndTime(source.Start, source.End, source.IsAllDayEvent);

                    // DisplayAs is derived from the Exchange subject by GetOTDisplayAs.
                    dest.DisplayAs = GetOTDisplayAs(source.Subject);
                });

            //Convert Exchange Appointment to Repeating Appointment
            CreateMap<EWSAppointmentModel, RepeatAppointmentModel>().ForMember(dest => dest.Notes, opt => opt.MapFrom(src => src.BodyText))
                .ForMember(dest => dest.Start, opt => opt.MapFrom(src => src.Start))
                .ForMember(dest => dest.PopupOn, opt => opt.MapFrom(src => src.OTReminderMinutes != null))
                .ForMember(dest => dest.Duration, opt => opt.MapFrom(src => src.DurationMinutes))
                .AfterMap((source, dest) =>
                {
                    // Minutes are copied as they are, so -1 stays -1 here; the map from
                    // RepeatAppointmentModel to Schedule turns it into no reminder. Duration comes
                    // from DurationMinutes.
                    dest.OTReminderMinutes = source.OTReminderMinutes;
                    dest.DisplayAs = GetOTDisplayAs(source.Subject);
                });

            //Convert Repeating Appointment to Obligation Tracker Schedule
            CreateMap<RepeatAppointmentModel, Schedule>().ForMember(dest => dest.Location, opt => opt.MapFrom(src => src.Location))
                .ForMember(dest => dest.Popup, opt => opt.MapFrom(src => src.PopupOn))
                .ForMember(dest => dest.ScheduleRepeatID, opt => opt.MapFrom(src => src.ID))
                .ForMember(dest => dest.ScheduleBegin, opt => opt.MapFrom(src => src.Start))
                .AfterMap((source, dest) =>
                {
                    // Null and -1 both mean no reminder: either gives OTReminder false and minutes
                    // null, while 15 gives true and 15. The model's ID becomes ScheduleRepeatID.
                    dest.OTReminder = source.OTReminderMinutes != null && source.OTReminderMinutes != -1;
                    // The end is Start plus Duration minutes: 09:00 with 90 gives 10:30.
                    dest.OTReminderMinutes = source.OTReminderMinutes != -1 ? source.OTReminderMinutes : null;
                    // The row's begin has no setter of its own: the master's begin and end are set together.
                    dest.SetBeginEndTime(source.Start, source.Start.AddMinutes(source.Duration), source.IsAllDay);
                });

            //Convert Exchange Email to Reporting Services Mail
            CreateMap<global::Microsoft.Exchange.WebServices.Data.EmailMessage, EWSEmailModel>().ForMember(x => x.UniqueID, p => p.MapFrom(q => q.Id.UniqueId))
                .ForMember(x => x.Outgoing, p => p.MapFrom(q => q.ReceivedBy == null || q.ReceivedBy.Address == q.From.Address))
                .ForMember(x => x.Email, p => p.MapFrom(q => q.ReceivedBy == null || q.ReceivedBy.Address == q.From.Address ? q.ToRecipients.Select(r => r.Address).FirstOrDefault() : q.ReceivedBy.Address));
            // Above, a message counts as outgoing when ReceivedBy is null or has the same address
            // as From. Its Email is then the first To recipient's address, or null if there is
            // none; otherwise Email is the ReceivedBy address. The identity map here lets one
            // EWSEmailModel be copied onto another by matching names.
            CreateMap<EWSEmailModel, EWSEmailModel>();

            //To add Oblligation tracker calls
            CreateMap<Calls, CallModel>().ForMember(x => x.Priority, opt => opt.ResolveUsing(src =>
            {
                // The match is exact and case-sensitive: "Low" and "High" map to their Importance,
                // while "Normal", "low", an empty string and null all give Normal.
                switch (src.Priority)
                {
                    case "Normal":
                        return Importance.Normal;
                    case "Low":
                        return Importance.Low;
                    case "High":
                        return Importance.High;
                    default:
                        return Importance.Normal;
                }
            })).ForMember(dest => dest.OTLinkID, opt => opt.MapFrom(src => src.ID));

            //To add todo tasks
            CreateMap<ToDo, ToDoModel>().ForMember(x => x.Priority, opt => opt.ResolveUsing(src =>
            {
                // The priority rule is the same as for calls, and OTLinkID takes the to-do's ID.
                switch (src.Priority)
                {
                    case "Normal":
                        return Importance.Normal;
                    case "Low":
                        return Importance.Low;
                    case "High":
                        return Importance.High;
                    default:
                        return Importance.Normal;
                }
            })).ForMember(dest => dest.OTLinkID, opt => opt.MapFrom(src => src.ID));

            //To add project assignmens as tasks
            CreateMap<ProjectAssignment, ProjectAssignmentModel>().ForMember(x => x.Priority, opt => opt.ResolveUsing(src =>
            {
                // The priority rule is the same; the task subject comes from TFEvent, and OTLinkID
                // comes from the assignment's ID.
                switch (src.Priority)
                {
                    case "Normal":
                        return Importance.Normal;
                    case "Low":
                        return Importance.Low;
                    case "High":
                        return Importance.High;
                    default:
                        return Importance.Normal;
                }
            })).ForMember(dest => dest.Subject, opt => opt.MapFrom(src => src.TFEvent)).ForMember(dest => dest.OTLinkID, opt => opt.MapFrom(src => src.ID));

            //Convert Reporting Services Mail into Exchange Task to add
            CreateMap<Microsoft.Exchange.WebServices.Data.Task, EWSTaskModel>().ForMember(dest => dest.UniqueID, opt => opt.MapFrom(src => src.Id.UniqueId))
                .ForMember(dest => dest.BodyText, opt => opt.MapFrom(src => src.Body.Text))
                .ForMember(dest => dest.ReminderDueBy, opt => opt.MapFrom(src => src.ReminderDueBy))
                .AfterMap((source, dest) =>
                {
                    //IsReminderSet default to "false"
                    //ReminderMinutesBeforeStart default to "30"
                    dest.ReminderMinutes = source.IsReminderSet
                        ? source.ReminderMinutesBeforeStart
                        : 0;

                    // Tasks without the link property get an empty link id.
                    var loadResult = source.ExtendedProperties.FirstOrDefault(prop => prop.PropertyDefinition.Equals(OMXUtility.extendedPropertyOTLinkID));
                    // ReminderMinutes takes ReminderMinutesBeforeStart only when the task's
                    // reminder is on, otherwise 0. The link is the value of the
                    // OMXUtility.extendedPropertyOTLinkID property, cast to string.
                    dest.OTLinkID = loadResult == null ? string.Empty : (string)loadResult.Value;
                });

            //Mapping for tag "Calls"
            CreateMap<CallModel, Microsoft.Exchange.WebServices.Data.Task>().ForMember(x => x.Importance, opt => opt.ResolveUsing(src =>
            {
                // Each known Importance maps to itself, and any other value maps to Normal. Below,
                // DueDate and StartDate come from OTTargetDate and OTStartDate, and IsReminderSet
                // starts as whether ReminderTime is not null.
                switch (src.Priority)
                {
                    case Importance.Normal:
                        return Importance.Normal;
                    case Importance.Low:
                        return Importance.Low;
                    case Importance.High:
                        return Importance.High;
                    default:
                        return Importance.Normal;
                }
            })).ForMember(x => x.DueDate, p => p.MapFrom(q => q.OTTargetDate))
                .ForMember(x => x.IsReminderSet, p => p.MapFrom(q => q.ReminderTime != null))
                .ForMember(x => x.StartDate, p => p.MapFrom(q => q.OTStartDate))
                .AfterMap((source, dest) =>
                {
                    // The reminder is decided in three steps. A ReminderIsSet above 1 with a due
                    // date already past switches it off. Otherwise it is switched on, and
                    // ReminderDueBy becomes ReminderTime when ReminderIsSet is above 1, or ten
                    // minutes before ReminderTime when it is 1 or less. The last line keeps the
                    // reminder only if the due time lies in the future.
                    if (source.ReminderIsSet != null && source.ReminderIsSet > 1 && dest.ReminderDueBy < DateTime.Now) dest.IsReminderSet = false; // Fail-safe in the case a date is historic and is missed when a reminder is about to be submitted.
                    else if (dest.ReminderDueBy == null)
                    {
                        dest.IsReminderSet = false;
                    }
                    else
                    {
                        dest.IsReminderSet = true;
                        // ReminderIsSet 1 with a ReminderTime of 14:00 gives 13:50, while
                        // ReminderIsSet 2 gives 14:00 itself.
                        dest.ReminderDueBy = source.ReminderIsSet > 1 ? source.ReminderTime : source.ReminderTime.AddMinutes(-10); // Hard-coded 10, who knows 
                    }

                    // With a due time of 13:50 and the clock at 13:55, the reminder ends up off
                    // even though the branch above switched it on.
                    dest.IsReminderSet = dest.IsReminderSet && dest.ReminderDueBy > DateTime.Now; //Skip sending dates in the past
                });

            //Mapping for tag "ToDo"
            CreateMap<ToDoModel, Microsoft.Exchange.WebServices.Data.Task>().ForMember(x => x.Importance, opt => opt.ResolveUsing(src =>
            {
                // To-dos use the same Importance copy, date fields and reminder rules as calls.
                switch (src.Priority)
                {
                    case Importance.Normal:
                        return Importance.Normal;
                    case Importance.Low:
                        return Importance.Low;
                    case Importance.High:
                        return Importance.High;
                    default:
                        return Importance.Normal;
                }
            })).ForMember(x => x.DueDate, p => p.MapFrom(q => q.OTTargetDate))
                .ForMember(x => x.IsReminderSet, p => p.MapFrom(q => q.ReminderTime != null)) // Not in the scope of ToDo, but if source.ReminderTime is not null, Popup is set, otherwise defaults to Pop-up off.
                .ForMember(x => x.StartDate, p => p.MapFrom(q => q.OTStartDate))
                .AfterMap((source, dest) =>
                {
                    // The reminder decision is the same three steps as for calls: past due with
                    // ReminderIsSet above 1 turns it off, otherwise the due time becomes
                    // ReminderTime or ten minutes before it.
                    if (source.ReminderIsSet != null && source.ReminderIsSet > 1 && dest.ReminderDueBy < DateTime.Now) dest.IsReminderSet = false; // Fail-safe in the case a date is historic and is missed when a reminder is about to be submitted.
                    else if (dest.ReminderDueBy == null)
                    {
                        dest.IsReminderSet = false;
                    }
                    else
                    {
                        dest.IsReminderSet = true;
                        dest.ReminderDueBy = source.ReminderIsSet > 1 ? source.ReminderTime : source.ReminderTime.AddMinutes(-10); // Hard-coded 10, who knows 
                    }

                    // The reminder stays on only if its due time is still ahead of DateTime.Now.
                    dest.IsReminderSet = dest.IsReminderSet && dest.ReminderDueBy > DateTime.Now; //Skip sending dates in the past
                });

            //Mapping for tag "ProjectAssignment"
            CreateMap<ProjectAssignmentModel, Microsoft.Exchange.WebServices.Data.Task>()
                .ForMember(x => x.Importance, opt => opt.ResolveUsing(src =>
                {
                    // Same Importance copy as for calls and to-dos. Below, the subject is "ASSIGN:
                    // " followed by the contact's company name, " ~ " and the assignment subject.
                    switch (src.Priority)
                    {
                        case Importance.Normal:
                            return Importance.Normal;
                        case Importance.Low:
                            return Importance.Low;
                        case Importance.High:
                            return Importance.High;
                        default:
                            return Importance.Normal;
                    }
                }))
                .ForMember(x => x.IsReminderSet, p => p.MapFrom(q => q.ReminderTime != null))
                .ForMember(x => x.StartDate, p => p.MapFrom(q => q.BeginDate))
                .ForMember(x => x.DueDate, p => p.MapFrom(q => q.EndDate ?? q.BeginDate))
                .ForMember(x => x.Subject, p => p.MapFrom(q => string.Format("ASSIGN: {0} ~ {1}", q.ContactCompanyName, q.Subject)))
                .AfterMap((source, dest) =>
                {
                    // The task is due on the step's due date, else on its begin date. The
                    // reminder rules are those of calls and to-dos.
                    if (source.ReminderIsSet != null && source.ReminderIsSet > 1 && dest.ReminderDueBy < DateTime.Now) dest.IsReminderSet = false; // Fail-safe in the case a date is historic and is missed when a reminder is about to be submitted.
                    else if (dest.ReminderDueBy == null)
                    {
                        dest.IsReminderSet = false;
                    }
                    else
                    {
                        dest.IsReminderSet = true;
                        // ReminderIsSet 1 moves the due time ten minutes before ReminderTime, so
                        // 09:00 gives 08:50; a value above 1 keeps 09:00.
                        dest.ReminderDueBy = source.ReminderIsSet > 1 ? source.ReminderTime : source.ReminderTime.AddMinutes(-10); // Hard-coded 10, who knows 
                    }

                    // As for calls and to-dos, a due time already past leaves the reminder off.
                    dest.IsReminderSet = dest.IsReminderSet && dest.ReminderDueBy > DateTime.Now; //Skip sending dates in the past
                });

            //Convert Exchange Task to Obligation Tracker Calls (Obsolete?)
            CreateMap<EWSTaskModel, Calls>().ForMember(x => x.Priority, opt => opt.ResolveUsing(src =>
            {
                // Importance goes back to the text values that the call map reads, and anything
                // else becomes "Normal". ActualWork and TotalWork are divided by 60, so 90 gives
                // 1.5 hours, and a null stays null.
                switch (src.Priority)
                {
                    case Importance.Normal:
                        return "Normal";
                    case Importance.Low:
                        return "Low";
                    case Importance.High:
                        return "High";
                    default:
                        return "Normal";
                }
            })).ForMember(x => x.ActualHours, p => p.MapFrom(q => q.ActualWork.HasValue ? q.ActualWork.Value / 60.0 : (double?)null))
                .ForMember(x => x.Completed, p => p.MapFrom(q => q.IsComplete))
                .ForMember(x => x.Popup, p => p.MapFrom(q => q.IsReminderSet))
                .ForMember(x => x.BudgetHours, p => p.MapFrom(q => q.TotalWork.HasValue ? q.TotalWork.Value / 60.0 : (double?)null))
                .AfterMap((source, dest) =>
                {
                    // Remind receives ReminderDueBy only when Popup ended false and a due date
                    // exists; otherwise Remind keeps whatever the member rules gave it.
                    if (dest.Popup == false && source.ReminderDueBy != null) //Can double check here for dest.Popup
                    {
                        dest.Remind = source.ReminderDueBy;
                    }
                });

            //Convert Exchange Task to Obligation Tracker ToDo
            CreateMap<EWSTaskModel, ToDo>().ForMember(x => x.UniqueID, p => p.MapFrom(q => q.UniqueID))
                .ForMember(x => x.Priority, opt => opt.ResolveUsing(src =>
                {
                    // The Importance-to-text rule is the same, with the same hour conversion, so a
                    // TotalWork of 30 gives BudgetHours 0.5.
                    switch (src.Priority)
                    {
                        case Importance.Normal:
                            return "Normal";
                        case Importance.Low:
                            return "Low";
                        case Importance.High:
                            return "High";
                        default:
                            return "Normal";
                    }
                })).ForMember(x => x.ActualHours, p => p.MapFrom(q => q.ActualWork.HasValue ? q.ActualWork.Value / 60.0 : (double?)null))
                .ForMember(x => x.Completed, p => p.MapFrom(q => q.IsComplete))
                .ForMember(x => x.Popup, p => p.MapFrom(q => q.IsReminderSet))
                .ForMember(x => x.BudgetHours, p => p.MapFrom(q => q.TotalWork.HasValue ? q.TotalWork.Value / 60.0 : (double?)null))
                .AfterMap((source, dest) =>
                {
                    // As for calls, Remind receives ReminderDueBy only when Popup is false and a
                    // due date exists.
                    if (dest.Popup == false && source.ReminderDueBy != null) //Can double check here for dest.Popup
                    {
                        dest.Remind = source.ReminderDueBy;
                    }
                });

            //Convert Reporting Services Task into Obligation Tracker Project assignments
            CreateMap<EWSTaskModel, ProjectAssignment>().ForMember(x => x.TimeActual, p => p.MapFrom(q => q.ActualWork.HasValue ? q.ActualWork.Value / 60.0 : (double?)null))
                .ForMember(x => x.Completed, p => p.MapFrom(q => q.IsComplete))
                .ForMember(x => x.CompletedDate, p => p.MapFrom(q => q.CompleteDate))
                .ForMember(x => x.Priority, opt => opt.ResolveUsing(src =>
                {
                    // The text priority is the same. TimeActual and TimeEstimate use the
                    // minutes-to-hours division, and CompletedDate comes from CompleteDate.
                    switch (src.Priority)
                    {
                        case Importance.Normal:
                            return "Normal";
                        case Importance.Low:
                            return "Low";
                        case Importance.High:
                            return "High";
                        default:
                            return "Normal";
                    }
                })).ForMember(x => x.Popup, p => p.MapFrom(q => q.IsReminderSet == true))
                .ForMember(x => x.TimeEstimate, p => p.MapFrom(q => q.TotalWork.HasValue ? q.TotalWork.Value / 60.0 : (double?)null))
                .AfterMap((source, dest) =>
                {
                    // Popup is true only when IsReminderSet is exactly true, so null counts as
                    // off. Reminder receives ReminderDueBy only when Popup is false and a due date
                    // exists.
                    if (dest.Popup == false && source.ReminderDueBy != null) //Can double check here for dest.Popup
                    {
                        dest.Reminder = source.ReminderDueBy;
                    }
                });
        }
    }
}
