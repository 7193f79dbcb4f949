/*
 * Registers AutoMapper maps that turn three local contact tables and Exchange Web Services
 * contacts into flat string-based models, plus the reverse maps back. Each local record gets a
 * string ID built from a table prefix and its numeric key. Exchange contacts are copied field by
 * field, reading nested address, email, body and extended-property data into single strings. All
 * maps are declared in the profile constructor, so they only exist once this profile is added to a
 * mapper configuration.
 */
using System;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;
using System.Security.AccessControl;
using System.Threading.Tasks;
using AutoMapper;
using Common.Logging;
using LinqLayer;
using Microsoft.Exchange.WebServices.Data;
using AlroLor.Module.Helpers;
using AlroLor.Module.Models;
using Task = System.Threading.Tasks.Task;

namespace AlroLor.Module.Mappings
{
	public partial class CoreMappings : Profile
	{

		/// <summary>
		/// AutoMapper reads map definitions from the profile's constructor, so every CreateMap call
		/// must stay here; the class is partial, so other parts of the profile can live in other
		/// files.
		/// </summary>
		public CoreMappings()
		{

			#region Map Contact

			// Builds the external ID from the key, so ContactID 42 becomes "OTMain-42". In the
			// reverse map, model-to-Contact mapping leaves ExchangeItemID and ExchangeChangeKey
			// untouched on the target instead of overwriting them from the model.
			CreateMap<LinqLayer.Contact, OTContactModel>()
				.ForMember(dest => dest.OTContactExID, opt => opt.MapFrom<string>(src => $"{String.Format("OTMain-{0}", src.ContactID)}"))
				.ReverseMap()
				.ForMember(dest => dest.ExchangeItemID, opt => opt.Ignore())
				.ForMember(dest => dest.ExchangeChangeKey, opt => opt.Ignore());

           // Same pattern with the "OTAlt-" prefix, so AltContactID 42 gives "OTAlt-42", which
           // stays distinct from a main contact with the same number. The reverse map likewise
           // leaves the Exchange item ID and change key on the target alone.
           CreateMap<AltContact, AlternateModel>()
				.ForMember(dest => dest.OTContactExID, opt => opt.MapFrom<string>(src => $"{String.Format("OTAlt-{0}", src.AltContactID)}"))
				.ReverseMap()
				.ForMember(dest => dest.ExchangeItemID, opt => opt.Ignore())
				.ForMember(dest => dest.ExchangeChangeKey, opt => opt.Ignore());


            // Dependants use the "OTDep-" prefix on FamilyInfoID, giving a third ID space;
            // FamilyInfoID 7 becomes "OTDep-7". The reverse map keeps the target's Exchange item
            // ID and change key unchanged.
            CreateMap<ContactDependant, DependentModel>()
				.ForMember(dest => dest.OTContactExID, opt => opt.MapFrom<string>(src => $"{String.Format("OTDep-{0}", src.FamilyInfoID)}"))
				.ReverseMap()
				.ForMember(dest => dest.ExchangeItemID, opt => opt.Ignore())
				.ForMember(dest => dest.ExchangeChangeKey, opt => opt.Ignore());

			#endregion

			#region Map EWSContact

			// Copies an Exchange contact into plain strings. Birthday is null when unset,
			// otherwise its ToString form, which follows the current culture. ExchangeBodyType is
			// always "Text" whatever the body holds. ExchangeEmail1 takes the first non-null of
			// email slots 1, 2 and 3, in that order: if only slot 2 is set, its address is used.
			// OTContactParentExID is the trimmed value of the extended property with Id 313, or
			// null when absent; SingleOrDefault throws if more than one such property is present.
			// Categories are joined with commas, and the type and folder names come from the
			// runtime type and parent folder class. Radio type, work pager, telex and PO box are
			// left unmapped.
			CreateMap<Microsoft.Exchange.WebServices.Data.Contact, EWSContactModel>()
				.ForMember(dest => dest.ExchangeItemID, opt => opt.MapFrom<string>(src => src.Id.UniqueId))
				.ForMember(dest => dest.ExchangeFirstName, opt => opt.MapFrom<string>(src => src.GivenName))
				.ForMember(dest => dest.ExchangeMiddleName, opt => opt.MapFrom<string>(src => src.MiddleName))
				.ForMember(dest => dest.ExchangeLastName, opt => opt.MapFrom<string>(src => src.Surname))
				.ForMember(dest => dest.ExchangeFullName, opt => opt.MapFrom<string>(src => src.CompleteName.FullName))
				.ForMember(dest => dest.ExchangeDepartment, opt => opt.MapFrom<string>(src => src.Department))
				.ForMember(dest => dest.ExchangeNickName, opt => opt.MapFrom<string>(src => src.Nickname))
				.ForMember(dest => dest.ExchangeTitle, opt => opt.MapFrom<string>(src => src.DisplayName))
				.ForMember(dest => dest.ExchangeChangeKey, opt => opt.MapFrom<string>(src => src.Id.ChangeKey))
				.ForMember(dest => dest.ExchangeCompany, opt => opt.MapFrom<string>(src => src.CompanyName))
				.ForMember(dest => dest.ExchangeJobTitle, opt => opt.MapFrom<string>(src => src.JobTitle))
				.ForMember(dest => dest.ExchangeManagerEmail, opt => opt.MapFrom<string>(src => src.Manager))
				.ForMember(dest => dest.ExchangeOffice, opt => opt.MapFrom<string>(src => src.OfficeLocation))
				.ForMember(dest => dest.ExchangeRadioType, opt => opt.Ignore())
				.ForMember(dest => dest.ExchangeSpouse, opt => opt.MapFrom<string>(src => src.Spouse))
				.ForMember(dest => dest.ExchangeBirthday, opt => opt.MapFrom<string>(src => Nullable.Equals(src.Birthday, null) ? null : src.Birthday.ToString()))
				.ForMember(dest => dest.ExchangeBody, opt => opt.MapFrom<string>(src => src.Body.Text))
				.ForMember(dest => dest.ExchangeBodyType, opt => opt.MapFrom<string>(src => BodyType.Text.ToString()))
				.ForMember(dest => dest.ExchangeCompanyMain, opt => opt.MapFrom<string>(src => src.CompanyMainPhone))
				.ForMember(dest => dest.ExchangePagerNumber, opt => opt.MapFrom<string>(src => src.PagerNumber))
				.ForMember(dest => dest.ExchangeHomeStreet, opt => opt.MapFrom<string>(src => src.HomeAddress.Street))
				.ForMember(dest => dest.ExchangeHomeCity, opt => opt.MapFrom<string>(src => src.HomeAddress.City))
                .ForMember(dest => dest.ExchangeHomeCountryName, opt => opt.MapFrom<string>(src => src.HomeAddress.CountryOrRegion))
				.ForMember(dest => dest.ExchangeHomeZip, opt => opt.MapFrom<string>(src => src.HomeAddress.PostalCode))
				.ForMember(dest => dest.ExchangeHomeState, opt => opt.MapFrom<string>(src => src.HomeAddress.State))
                .ForMember(dest => dest.ExchangeHomeFax, opt => opt.MapFrom<string>(src => src.HomeFax))
				.ForMember(dest => dest.ExchangeHomePhone, opt => opt.MapFrom<string>(src => src.HomePhone))
				.ForMember(dest => dest.ExchangeHomePhone2, opt => opt.MapFrom<string>(src => src.HomePhone2))
				.ForMember(dest => dest.ExchangeAssistant, opt => opt.MapFrom<string>(src => src.AssistantName))
				.ForMember(dest => dest.ExchangeWebPage, opt => opt.MapFrom<string>(src => src.BusinessHomePage))
				.ForMember(dest => dest.ExchangeOtherState, opt => opt.MapFrom<string>(src => src.OtherAddress.State))
                .ForMember(dest => dest.ExchangeOtherZip, opt => opt.MapFrom<string>(src => src.OtherAddress.PostalCode))
				.ForMember(dest => dest.ExchangeOtherStreet, opt => opt.MapFrom<string>(src => src.OtherAddress.Street))
				.ForMember(dest => dest.ExchangeOtherCity, opt => opt.MapFrom<string>(src => src.OtherAddress.City))
				.ForMember(dest => dest.ExchangeOtherCountryName, opt => opt.MapFrom<string>(src => src.OtherAddress.CountryOrRegion))
				.ForMember(dest => dest.ExchangeAltFax, opt => opt.MapFrom<string>(src => src.OtherFax))
				.ForMember(dest => dest.ExchangeOtherMobilePhone, opt => opt.MapFrom<string>(src => src.OtherTelephone))
				.ForMember(dest => dest.ExchangeWorkPhone, opt => opt.MapFrom<string>(src => src.BusinessPhone))
				.ForMember(dest => dest.ExchangeWorkPhone2, opt => opt.MapFrom<string>(src => src.BusinessPhone2))
				.ForMember(dest => dest.ExchangeWorkFax, opt => opt.MapFrom<string>(src => src.BusinessFax))
				.ForMember(dest => dest.ExchangeWorkStreet, opt => opt.MapFrom<string>(src => src.BusinessAddress.Street))
				.ForMember(dest => dest.ExchangeWorkCity, opt => opt.MapFrom<string>(src => src.BusinessAddress.City))
				.ForMember(dest => dest.ExchangeWorkState, opt => opt.MapFrom<string>(src => src.BusinessAddress.State))
				.ForMember(dest => dest.ExchangeWorkZip, opt => opt.MapFrom<string>(src => src.BusinessAddress.PostalCode))
				.ForMember(dest => dest.ExchangeWorkCountryName, opt => opt.MapFrom<string>(src => src.BusinessAddress.CountryOrRegion))
				.ForMember(dest => dest.ExchangeWorkPager, opt => opt.Ignore())
				.ForMember(dest => dest.ExchangeWorkTelex, opt => opt.Ignore())
				.ForMember(dest => dest.ExchangeWorkPOBox, opt => opt.Ignore())
				.ForMember(dest => dest.ExchangeEmail1, opt => opt.MapFrom<string>(src => src.EmailAddresses[EmailAddressKey.EmailAddress1] == null ? src.EmailAddresses[EmailAddressKey.EmailAddress2] == null ? src.EmailAddresses[EmailAddressKey.EmailAddress3] == null ? null : src.EmailAddresses[EmailAddressKey.EmailAddress3].Address : src.EmailAddresses[EmailAddressKey.EmailAddress2].Address : src.EmailAddresses[EmailAddressKey.EmailAddress1].Address))
				.ForMember(dest => dest.ExchangeMobilePhone1, opt => opt.MapFrom<string>(src => src.MobilePhone))
                .ForMember(dest => dest.OTContactExID, opt => opt.MapFrom<string>(LinqLayer.ExtendedPropertyHelper.MainContactIDHelper))
				.ForMember(dest => dest.OTContactParentExID, opt => opt.MapFrom<string>(src => src.ExtendedProperties.SingleOrDefault(e => e.PropertyDefinition.Id.Equals(313)) == null ? null : ((string)src.ExtendedProperties.SingleOrDefault(e => e.PropertyDefinition.Id.Equals(313)).Value).Trim()))
				.ForMember(dest => dest.OTSyncStatus, opt => opt.MapFrom<string>(LinqLayer.ExtendedPropertyHelper.SyncStatusHelper))
				.ForMember(dest => dest.ExchangeCategoryList, opt => opt.MapFrom<string>(src => String.Join(",", src.Categories)))
				.ForMember(dest => dest.OTIDKey, opt => opt.MapFrom<string>(LinqLayer.ExtendedPropertyHelper.MainContactKeyHelper))
				.ForMember(dest => dest.OutlookContactType, opt => opt.MapFrom<string>(src => src.GetType().Name))
				.ForMember(dest => dest.OutlookContactFolderType, opt => opt.MapFrom<string>(src => src.ParentFolderId.ClassName))
				.ReverseMap();

			#endregion
		}
	}

}
