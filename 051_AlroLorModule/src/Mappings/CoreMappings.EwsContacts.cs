/*
 * An AutoMapper profile that converts contacts between Exchange Web Services Contact items, the
 * flat EWSContactModel, three source models (OTContactModel, AlternateModel, DependentModel) and
 * LinqLayer.Contact. Reading an EWS Contact flattens its keyed address, phone and email
 * collections and the link-ID extended property into plain strings. Writing to a Contact goes the
 * other way, rebuilding the Business address, four phone keys, EmailAddress1 and the link ID in
 * AfterMap. The EWSContactModel to LinqLayer.Contact map replaces nulls with empty strings and
 * derives a PrintAs value. The maps are registered only when Configure runs.
 */
using AutoMapper;
using System;
using System.Data.Linq;
using System.Linq;
using Microsoft.Exchange.WebServices.Data;
using AlroLor.Module.Models;

namespace AlroLor.Module.Mappings
{
    /// <summary>
    /// The core mappings.
    /// </summary>
    public class CoreMappings : Profile
    {
        #region Methods

        /// <inheritdoc />
        /// <summary>
        /// The configure.
        /// </summary>
        protected override void Configure()
        {
            // Members with matching names are mapped by convention first. AfterMap then fills the
            // values held in the indexed EWS collections, which convention mapping cannot reach.
            CreateMap<Contact, EWSContactModel>()
                .AfterMap(
                    (src, dest) =>
                        {
                            // The link ID is found by matching the extended property definition's
                            // Id with the one written by the reverse maps. A missing property
                            // yields an empty string rather than null, and a found value is cast
                            // directly to string.
                            var linkIdProperty = src.ExtendedProperties.FirstOrDefault(
                                prop => prop.PropertyDefinition.Id == OMXUtility.extendedPropertyOTLinkID.Id);
                            dest.OTLinkID = linkIdProperty == null ? string.Empty : (string)linkIdProperty.Value;

                            // Only the Business address entry is read, so Home and Other addresses
                            // never reach the model.
                            if (src.PhysicalAddresses.Contains(PhysicalAddressKey.Business))
                            {
                                dest.Street = src.PhysicalAddresses[PhysicalAddressKey.Business].Street;
                                dest.City = src.PhysicalAddresses[PhysicalAddressKey.Business].City;
                                dest.State = src.PhysicalAddresses[PhysicalAddressKey.Business].State;
                                dest.PostalCode = src.PhysicalAddresses[PhysicalAddressKey.Business].PostalCode;
                                dest.CountryOrRegion =
                                    src.PhysicalAddresses[PhysicalAddressKey.Business].CountryOrRegion;
                            }
                            else
                            {
                                // A chained assignment sets all five address fields to empty
                                // strings, so a contact with no business address gives blanks,
                                // never nulls.
                                dest.Street = dest.City = dest.State = dest.PostalCode = dest.CountryOrRegion =
                                                                                             string.Empty;
                            }

                            // Each phone key follows the same rule: its value if the key is
                            // present, otherwise an empty string.
                            dest.BusinessFax = src.PhoneNumbers.Contains(PhoneNumberKey.BusinessFax)
                                                   ? src.PhoneNumbers[PhoneNumberKey.BusinessFax]
                                                   : string.Empty;
                            dest.HomePhone = src.PhoneNumbers.Contains(PhoneNumberKey.HomePhone)
                                                 ? src.PhoneNumbers[PhoneNumberKey.HomePhone]
                                                 : string.Empty;
                            dest.MobilePhone = src.PhoneNumbers.Contains(PhoneNumberKey.MobilePhone)
                                                   ? src.PhoneNumbers[PhoneNumberKey.MobilePhone]
                                                   : string.Empty;
                            dest.BusinessPhone = src.PhoneNumbers.Contains(PhoneNumberKey.BusinessPhone)
                                                     ? src.PhoneNumbers[PhoneNumberKey.BusinessPhone]
                                                     : string.Empty;
                            // Only the first email slot is used, and only its Address string is
                            // taken; any display name on the entry is dropped.
                            dest.EmailAddress1 = src.EmailAddresses.Contains(EmailAddressKey.EmailAddress1)
                                                     ? src.EmailAddresses[EmailAddressKey.EmailAddress1].Address
                                                     : string.Empty;
                        });

            // A pure convention map with no custom rules.
            CreateMap<OTContactModel, EWSContactModel>();

            // Blank text fields go through NullIfEmpty, so Exchange receives null rather than
            // empty strings. PhoneNumbers is ignored here because AfterMap sets each phone key
            // separately. Subject, ParentFolderId and ItemClass are left to the destination
            // Contact.
            CreateMap<OTContactModel, Contact>()
                .ForMember(d => d.CompanyName, opt => opt.ResolveUsing(src => src.CompanyName.NullIfEmpty()))
                .ForMember(d => d.GivenName, opt => opt.ResolveUsing(src => src.FirstName.NullIfEmpty()))
                .ForMember(d => d.Surname, opt => opt.ResolveUsing(src => src.LastName.NullIfEmpty()))
                .ForMember(d => d.MiddleName, opt => opt.ResolveUsing(src => src.ContactMiddleInitial.NullIfEmpty()))
                .ForMember(d => d.Body,
                    opt =>
                    opt.ResolveUsing(
                        src =>
                            string.IsNullOrWhiteSpace(src.Notes)
                                ? null
                                : new MessageBody(BodyType.Text, src.Notes)))
                .ForMember(d => d.JobTitle, opt => opt.ResolveUsing(src => src.Title.NullIfEmpty()))
                .ForMember(d => d.BusinessHomePage, opt => opt.ResolveUsing(src => src.WebAddress.NullIfEmpty()))
                .ForMember(d => d.Subject, opt => opt.Ignore())
                .ForMember(d => d.ParentFolderId, opt => opt.Ignore())
                .ForMember(d => d.ItemClass, opt => opt.Ignore())
                .ForMember(d => d.PhoneNumbers, opt => opt.Ignore())
                .AfterMap(
                    (src, dest) =>
                        {
                            // The Business entry is created only when absent. The five property
                            // assignments that follow then always have an entry to write to, and
                            // an existing entry is updated in place.
                            if (!dest.PhysicalAddresses.Contains(PhysicalAddressKey.Business))
                            {
                                dest.PhysicalAddresses[PhysicalAddressKey.Business] = new PhysicalAddressEntry();
                            }

                            // Street joins both address lines with Environment.NewLine, even when
                            // one line is blank. For example, "Suite 5" and "12 Oak Rd" become
                            // "Suite 5", a newline, then "12 Oak Rd". "Suite 5" with a blank
                            // second line keeps a trailing newline. The result is null only when
                            // both lines are blank.
                            dest.PhysicalAddresses[PhysicalAddressKey.Business].Street = string.IsNullOrWhiteSpace(src.AddressLine1) && string.IsNullOrWhiteSpace(src.AddressLine2) ? null : $"{src.AddressLine1}{Environment.NewLine}{src.AddressLine2}";
                            dest.PhysicalAddresses[PhysicalAddressKey.Business].City = src.City.NullIfEmpty();
                            // This map takes State from StateName, while the Alternate and
                            // Dependent maps use StateAbbr.
                            dest.PhysicalAddresses[PhysicalAddressKey.Business].State = src.StateName.NullIfEmpty();
                            dest.PhysicalAddresses[PhysicalAddressKey.Business].PostalCode = src.ZipCode.NullIfEmpty();
                            dest.PhysicalAddresses[PhysicalAddressKey.Business].CountryOrRegion = src.Country.NullIfEmpty();

                            // Blank phone values are written as null for their key.
                            dest.PhoneNumbers[PhoneNumberKey.BusinessFax] = src.FaxPhone.NullIfEmpty();
                            dest.PhoneNumbers[PhoneNumberKey.HomePhone] = src.HomePhone.NullIfEmpty();
                            dest.PhoneNumbers[PhoneNumberKey.MobilePhone] = src.MobilePhone.NullIfEmpty();
                            // BusinessPhone is the work number followed by ",,,," and the
                            // extension when an extension is present. "555-0100" with "42" gives
                            // "555-0100,,,,42", "555-0100" alone gives "555-0100", and a lone "42"
                            // gives ",,,,42". It is null only when both are blank.
                            dest.PhoneNumbers[PhoneNumberKey.BusinessPhone] = string.IsNullOrWhiteSpace(src.WorkPhone) && string.IsNullOrWhiteSpace(src.WorkExtension) ? null : $"{src.WorkPhone}{(string.IsNullOrWhiteSpace(src.WorkExtension) ? string.Empty : $",,,,{src.WorkExtension}")}";

                            // A blank address clears slot 1 with null; otherwise a new
                            // EmailAddress is built from the address string alone.
                            dest.EmailAddresses[EmailAddressKey.EmailAddress1] = string.IsNullOrWhiteSpace(src.EmailAddress) ? null : new EmailAddress(src.EmailAddress);

                            // The picture is set only for a non-null, non-empty image. ToArray
                            // turns the stored binary into the byte array SetContactPicture takes.
                            if (src.ContactImage != null && src.ContactImage.Length > 0)
                            {
                                // Any exception from setting the picture is discarded. The contact
                                // keeps every other mapped field and the link ID below is still
                                // written.
                                try
                                {
                                    dest.SetContactPicture(src.ContactImage.ToArray());
                                }
                                catch (Exception)
                                {
                                }
                            }

                            // The link ID is stored under the same extended property definition
                            // the Contact-to-EWSContactModel map reads. A contact written here
                            // therefore gives back the same OTLinkID when read again.
                            dest.SetExtendedProperty(OMXUtility.extendedPropertyOTLinkID, src.OTLinkID);
                        });

            // A pure convention map with no custom rules.
            CreateMap<AlternateModel, EWSContactModel>();

            // CompanyName comes from MainCompanyName. HomePhone, MobilePhone2 and BusinessHomePage
            // are ignored as members, though AfterMap still sets the HomePhone key. Unlike the
            // OTContactModel map, no contact picture is set.
            CreateMap<AlternateModel, Contact>()
                .ForMember(d => d.CompanyName, opt => opt.ResolveUsing(src => src.MainCompanyName.NullIfEmpty()))
                .ForMember(d => d.GivenName, opt => opt.ResolveUsing(src => src.FirstName.NullIfEmpty()))
                .ForMember(d => d.Surname, opt => opt.ResolveUsing(src => src.LastName.NullIfEmpty()))
                .ForMember(d => d.HomePhone, opt => opt.Ignore())
                .ForMember(d => d.Body,
                    opt =>
                    opt.ResolveUsing(
                        src =>
                            string.IsNullOrWhiteSpace(src.Notes)
                                ? null
                                : new MessageBody(BodyType.Text, src.Notes)))
                .ForMember(d => d.JobTitle, opt => opt.ResolveUsing(src => src.Title.NullIfEmpty()))
                .ForMember(d => d.MobilePhone2, opt => opt.Ignore())
                .ForMember(d => d.BusinessHomePage, opt => opt.Ignore())
                .ForMember(d => d.Subject, opt => opt.Ignore())
                .ForMember(d => d.ParentFolderId, opt => opt.Ignore())
                .ForMember(d => d.ItemClass, opt => opt.Ignore())
                .ForMember(d => d.PhoneNumbers, opt => opt.Ignore())
                .AfterMap(
                    (src, dest) =>
                        {
                            // The Business entry is created if absent, as in the OTContactModel
                            // map.
                            if (!dest.PhysicalAddresses.Contains(PhysicalAddressKey.Business))
                            {
                                dest.PhysicalAddresses[PhysicalAddressKey.Business] = new PhysicalAddressEntry();
                            }

                            dest.PhysicalAddresses[PhysicalAddressKey.Business].Street = string.IsNullOrWhiteSpace(src.AddressLine1) && string.IsNullOrWhiteSpace(src.AddressLine2) ? null : $"{src.AddressLine1}{Environment.NewLine}{src.AddressLine2}";
                            dest.PhysicalAddresses[PhysicalAddressKey.Business].City = src.City.NullIfEmpty();
                            // State and postal code come from StateAbbr and Zip in this model.
                            dest.PhysicalAddresses[PhysicalAddressKey.Business].State = src.StateAbbr.NullIfEmpty();
                            dest.PhysicalAddresses[PhysicalAddressKey.Business].PostalCode = src.Zip.NullIfEmpty();
                            dest.PhysicalAddresses[PhysicalAddressKey.Business].CountryOrRegion = src.Country.NullIfEmpty();

                            dest.PhoneNumbers[PhoneNumberKey.BusinessFax] = src.Fax.NullIfEmpty();
                            dest.PhoneNumbers[PhoneNumberKey.HomePhone] = src.HomePhone.NullIfEmpty();
                            dest.PhoneNumbers[PhoneNumberKey.MobilePhone] = src.Mobile.NullIfEmpty();
                            // The same work-phone-plus-",,,,"-extension format as the
                            // OTContactModel map, using WorkExt.
                            dest.PhoneNumbers[PhoneNumberKey.BusinessPhone] = string.IsNullOrWhiteSpace(src.WorkPhone) && string.IsNullOrWhiteSpace(src.WorkExt) ? null : $"{src.WorkPhone}{(string.IsNullOrWhiteSpace(src.WorkExt) ? string.Empty : $",,,,{src.WorkExt}")}";

                            dest.EmailAddresses[EmailAddressKey.EmailAddress1] = string.IsNullOrWhiteSpace(src.EmailAddress) ? null : new EmailAddress(src.EmailAddress);

                            // The link ID is written under the shared extended property, so it
                            // survives a read back into EWSContactModel.
                            dest.SetExtendedProperty(OMXUtility.extendedPropertyOTLinkID, src.OTLinkID);
                        });

            // A pure convention map with no custom rules.
            CreateMap<DependentModel, EWSContactModel>();

            // CompanyName comes from MainCompanyName, and JobTitle is ignored because it is not
            // mapped from this model. No contact picture is set.
            CreateMap<DependentModel, Contact>()
                .ForMember(d => d.CompanyName, opt => opt.ResolveUsing(src => src.MainCompanyName.NullIfEmpty()))
                .ForMember(d => d.GivenName, opt => opt.ResolveUsing(src => src.FirstName.NullIfEmpty()))
                .ForMember(d => d.Surname, opt => opt.ResolveUsing(src => src.LastName.NullIfEmpty()))
                .ForMember(d => d.Body,
                    opt =>
                    opt.ResolveUsing(
                        src =>
                            string.IsNullOrWhiteSpace(src.Notes)
                                ? null
                                : new MessageBody(BodyType.Text, src.Notes)))
                .ForMember(d => d.JobTitle, opt => opt.Ignore())
                .ForMember(d => d.BusinessHomePage, opt => opt.Ignore())
                .ForMember(d => d.Subject, opt => opt.Ignore())
                .ForMember(d => d.ParentFolderId, opt => opt.Ignore())
                .ForMember(d => d.ItemClass, opt => opt.Ignore())
                .ForMember(d => d.PhoneNumbers, opt => opt.Ignore())
                .AfterMap(
                    (src, dest) =>
                        {
                            // The Business entry is created if absent before the address fields
                            // are assigned.
                            if (!dest.PhysicalAddresses.Contains(PhysicalAddressKey.Business))
                            {
                                dest.PhysicalAddresses[PhysicalAddressKey.Business] = new PhysicalAddressEntry();
                            }

                            // The street rule is the same as in the other maps: the lines are
                            // joined with a newline, and the result is null only when both are
                            // blank.
                            dest.PhysicalAddresses[PhysicalAddressKey.Business].Street = string.IsNullOrWhiteSpace(src.AddressLine1) && string.IsNullOrWhiteSpace(src.AddressLine2) ? null : $"{src.AddressLine1}{Environment.NewLine}{src.AddressLine2}";
                            dest.PhysicalAddresses[PhysicalAddressKey.Business].City = src.City.NullIfEmpty();
                            dest.PhysicalAddresses[PhysicalAddressKey.Business].State = src.StateAbbr.NullIfEmpty();
                            dest.PhysicalAddresses[PhysicalAddressKey.Business].PostalCode = src.ZipCode.NullIfEmpty();
                            dest.PhysicalAddresses[PhysicalAddressKey.Business].CountryOrRegion = src.Country.NullIfEmpty();

                            // This model's source names for fax and mobile differ: FaxNumber and
                            // MobileNumber.
                            dest.PhoneNumbers[PhoneNumberKey.BusinessFax] = src.FaxNumber.NullIfEmpty();
                            dest.PhoneNumbers[PhoneNumberKey.HomePhone] = src.HomePhone.NullIfEmpty();
                            dest.PhoneNumbers[PhoneNumberKey.MobilePhone] = src.MobileNumber.NullIfEmpty();
                            // The same extension format as the other maps, using WorkPhoneExt.
                            dest.PhoneNumbers[PhoneNumberKey.BusinessPhone] = string.IsNullOrWhiteSpace(src.WorkPhone) && string.IsNullOrWhiteSpace(src.WorkPhoneExt) ? null : $"{src.WorkPhone}{(string.IsNullOrWhiteSpace(src.WorkPhoneExt) ? string.Empty : $",,,,{src.WorkPhoneExt}")}";

                            // The email comes from the Email property, not EmailAddress as in the
                            // other two models.
                            dest.EmailAddresses[EmailAddressKey.EmailAddress1] = string.IsNullOrWhiteSpace(src.Email) ? null : new EmailAddress(src.Email);

                            // The link ID is written to the same extended property as the other
                            // maps.
                            dest.SetExtendedProperty(OMXUtility.extendedPropertyOTLinkID, src.OTLinkID);
                        });

            // Most string fields pass through EmptyIfNull, so the LinqLayer row gets empty strings
            // instead of nulls. Title is mapped without it. CompanyName falls back to "Surname,
            // GivenName" only when it is null, not when it is empty. For example, Lee and Ana give
            // "Lee, Ana", and two null names give ", ". State is resolved by
            // OMXUtility.TryGetStateByString from the address text, and TotalTimeSource is
            // ignored.
            CreateMap<EWSContactModel, LinqLayer.Contact>()
                .ForMember(d => d.CompanyName, opt => opt.ResolveUsing(src => src.CompanyName ?? $"{src.Surname}, {src.GivenName}"))
                .ForMember(d => d.FirstName, opt => opt.MapFrom(src => src.GivenName.EmptyIfNull()))
                .ForMember(d => d.LastName, opt => opt.MapFrom(src => src.Surname.EmptyIfNull()))
                .ForMember(d => d.WorkNotes, opt => opt.MapFrom(src => src.BodyText.EmptyIfNull()))
                .ForMember(d => d.Title, opt => opt.MapFrom(src => src.JobTitle))
                .ForMember(d => d.WebPage, opt => opt.MapFrom(src => src.BusinessHomePage.EmptyIfNull()))
                .ForMember(d => d.City, opt => opt.MapFrom(src => src.City.EmptyIfNull()))
                .ForMember(d => d.State, opt => opt.ResolveUsing(src => OMXUtility.TryGetStateByString(src.State)))
                .ForMember(d => d.Zip, opt => opt.MapFrom(src => src.PostalCode.EmptyIfNull()))
                .ForMember(d => d.Country, opt => opt.MapFrom(src => src.CountryOrRegion.EmptyIfNull()))
                .ForMember(d => d.Fax, opt => opt.MapFrom(src => src.BusinessFax.EmptyIfNull()))
                .ForMember(d => d.HomePhone, opt => opt.MapFrom(src => src.HomePhone.EmptyIfNull()))
                .ForMember(d => d.MobilPhone, opt => opt.MapFrom(src => src.MobilePhone.EmptyIfNull()))
                .ForMember(d => d.EmailAddress, opt => opt.MapFrom(src => src.EmailAddress1.EmptyIfNull()))
                .ForMember(d => d.ContactImage, opt => opt.ResolveUsing(src => src.ContactImageByteArray))
                .ForMember(d => d.TotalTimeSource, opt => opt.Ignore())
                .AfterMap((src, dest) =>
                {
                    // A PrintAs that is already non-blank after mapping is kept as it is.
                    if (!string.IsNullOrWhiteSpace(dest.PrintAs)) return;
                    // When CompanyName differs from the "Last, First" form, it is treated as a
                    // real company name. CompanyName "Acme" makes PrintAs "Acme". Both sides are
                    // trimmed, so an all-blank ", " still counts as a match.
                    if (dest.CompanyName.Trim() != $"{dest.LastName}, {dest.FirstName}".Trim())
                    {
                        dest.PrintAs = dest.CompanyName;
                    }
                    else
                    {
                        // When CompanyName is only the name fallback, PrintAs becomes "First Last"
                        // with commas and spaces trimmed from its ends. "Ana" and "Lee" give "Ana
                        // Lee", a blank first name gives "Lee", and two blank names give an empty
                        // string.
                        dest.PrintAs = $"{dest.FirstName} {dest.LastName}".Trim(',', ' ');
                    }
                });

        }

        #endregion
    }
}
