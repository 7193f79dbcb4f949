/*
 * Declares an AutoMapper profile that maps incoming resource objects onto domain interfaces: full
 * contact resources onto both IContact and IContactQueue, and create requests onto IContactCreate.
 * Source members use lower_underscore names. Members named the same way on both sides match by
 * convention, and the rest are listed explicitly. Each map ends by applying
 * ObjectMappingConditions.SourceNotNullOrNotMergeOp as the condition on every destination member.
 */
using System;
using System.Linq.Expressions;
using AutoMapper;
using Ninject;
using NodaTime;
using cytelor.Data;
using cytelor.ObjectMapping;
using cytelor.Server;
using cytelor.Server.Model;

namespace cytelor.Server.ObjectMapping
{
    public class ResourceToDomainModelProfile : Profile
    {
        /// <summary>
        /// The constructor does no work; every map is declared in the Configure override, which
        /// AutoMapper invokes when the profile is loaded.
        /// </summary>
        public ResourceToDomainModelProfile()
        {
            // model to domain
        }

        protected override void Configure()
        {            
            // This must be set before the CreateMap calls so that destination members without a
            // ForMember line still find their source. For example, a PascalCase member such as
            // FirstName would pair with first_name.
            SourceMemberNamingConvention = new LowerUnderscoreNamingConvention();

            #region FullContactResource

            // The Ignore lines (CompanyID, ContactID, ContactTypeID, Current, MainPhone, PortalID,
            // PortalUserID, SocialSecurityNum, State) leave those destination values untouched.
            // dob and date_of_incorporation are read as Unix epoch milliseconds before local
            // conversion; for example, 0 means 1970-01-01T00:00Z.
            CreateMap<FullContactResource, IContact>()
               .ForMember(x => x.CompanyID, x => x.Ignore())
               .ForMember(x => x.ContactID, x => x.Ignore())
               .ForMember(x => x.ContactTypeID, x => x.Ignore())
               .ForMember(x => x.Current, x => x.Ignore())
               .ForMember(x => x.CustServPhone, x => x.MapFrom(y => y.customer_service_phone))
               .ForMember(x => x.DOB, x => x.MapFrom(y => Instant.FromUnixTimeMilliseconds(y.dob).ToLocalTime()))
               .ForMember(x => x.DOI, x => x.MapFrom(y => Instant.FromUnixTimeMilliseconds(y.date_of_incorporation).ToLocalTime()))
               .ForMember(x => x.EDDNumber, x => x.MapFrom(y => y.state_employment_number))
               .ForMember(x => x.EmailAddress, x => x.MapFrom(y => y.email))
               .ForMember(x => x.ExtraPhone1, x => x.MapFrom(y => y.alt_phone))
               .ForMember(x => x.ExtraPhone2, x => x.MapFrom(y => y.misc_phone))
               .ForMember(x => x.ExtraPhone2Desc, x => x.MapFrom(y => y.misc_phone_description))
               .ForMember(x => x.FacebookPage, x => x.MapFrom(y => y.facebook_url))
               .ForMember(x => x.FEIN, x => x.MapFrom(y => y.federal_employment_number))
               .ForMember(x => x.FYEnding, x => x.ResolveUsing(y =>
               {
                   // A null or empty fiscal_year_end gives DateTime.MinValue instead of a parsed
                   // date.
                   if (string.IsNullOrEmpty(y.fiscal_year_end))
                       return DateTime.MinValue;
                    
                        // Only month and day come from the input, so the year is fixed. 2012 is a
                        // leap year, which keeps an input of "02/29" a valid date.
                        int year = 2012;

                        var z = y.fiscal_year_end.Split('/');

                        // Expects "month/day": "06/30" splits into ["06","30"] and gives
                        // 2012-06-30. Input with no slash throws IndexOutOfRangeException on z[1].
                        // Non-numeric parts throw from Convert.ToInt32, and an impossible month or
                        // day throws from the DateTime constructor.
                        return new DateTime(year, Convert.ToInt32(z[0]), Convert.ToInt32(z[1]));
               }))
               .ForMember(x => x.IntPhone, x => x.MapFrom(y => y.international_phone))
               .ForMember(x => x.LinkedInPage, x => x.MapFrom(y => y.linked_in_url))
               .ForMember(x => x.MainPhone, x => x.Ignore())
               .ForMember(x => x.PortalID, x => x.Ignore())
               .ForMember(x => x.PortalUserID, x => x.Ignore())
               .ForMember(x => x.SocialSecurityNum, x => x.Ignore())
               .ForMember(x => x.State, x => x.Ignore())
               .ForMember(x => x.StateBoardNumber, x => x.MapFrom(y => y.sales_tax_number))
               .ForMember(x => x.StateID, x => x.MapFrom(y => y.state_id_number))
               .ForMember(x => x.TwitterPage, x => x.MapFrom(y => y.twitter_url))
               .ForMember(x => x.WebAddress, x => x.MapFrom(y => y.website_url ?? string.Empty))
               .ForMember(x => x.APXPayerID, x => x.MapFrom(y => y.apx_payer_id ?? string.Empty))
               .ForAllMembers(x => x.Condition(ObjectMappingConditions.SourceNotNullOrNotMergeOp));
            #endregion

            #region FullContactResource queue

            // Repeats the contact map for queue entries with these differences: it ignores
            // UpdateID, ContactID and State; it writes the social links into the ...PageLink
            // members; it maps ZipCode explicitly; and it has no APXPayerID line.
            CreateMap<FullContactResource, IContactQueue>()
               .ForMember(x => x.UpdateID, x => x.Ignore())
               .ForMember(x => x.ContactID, x => x.Ignore())
               .ForMember(x => x.State, x => x.Ignore())
               .ForMember(x => x.CustServPhone, x => x.MapFrom(y => y.customer_service_phone))
               .ForMember(x => x.DOB, x => x.MapFrom(y => Instant.FromUnixTimeMilliseconds(y.dob).ToLocalTime()))
               .ForMember(x => x.DOI, x => x.MapFrom(y => Instant.FromUnixTimeMilliseconds(y.date_of_incorporation).ToLocalTime()))
               .ForMember(x => x.EDDNumber, x => x.MapFrom(y => y.state_employment_number))
               .ForMember(x => x.EmailAddress, x => x.MapFrom(y => y.email))
               .ForMember(x => x.ExtraPhone1, x => x.MapFrom(y => y.alt_phone))
               .ForMember(x => x.ExtraPhone2, x => x.MapFrom(y => y.misc_phone))
               .ForMember(x => x.ExtraPhone2Desc, x => x.MapFrom(y => y.misc_phone_description))
               .ForMember(x => x.FacebookPageLink, x => x.MapFrom(y => y.facebook_url))
               .ForMember(x => x.FEIN, x => x.MapFrom(y => y.federal_employment_number))
               .ForMember(x => x.FYEnding, x => x.ResolveUsing(y =>
               {
                   // Same fiscal-year parsing as the IContact map, with the same year 2012, the
                   // same MinValue for empty input and the same exceptions for malformed input.
                   if (string.IsNullOrEmpty(y.fiscal_year_end))
                       return DateTime.MinValue;

                        int year = 2012;

                        var z = y.fiscal_year_end.Split('/');

                        return new DateTime(year, Convert.ToInt32(z[0]), Convert.ToInt32(z[1]));
               }))
               .ForMember(x => x.IntPhone, x => x.MapFrom(y => y.international_phone))
               .ForMember(x => x.LinkedInPageLink, x => x.MapFrom(y => y.linked_in_url))
               .ForMember(x => x.StateBoardNumber, x => x.MapFrom(y => y.sales_tax_number))
               .ForMember(x => x.StateID, x => x.MapFrom(y => y.state_id_number))
               .ForMember(x => x.TwitterPageLink, x => x.MapFrom(y => y.twitter_url))
               .ForMember(x => x.WebAddress, x => x.MapFrom(y => y.website_url ?? string.Empty))
               .ForMember(x => x.ZipCode, x => x.MapFrom(y => y.zip_code))
               .ForAllMembers(x => x.Condition(ObjectMappingConditions.SourceNotNullOrNotMergeOp));
            #endregion

            #region Contact create
            // Maps every listed create field one-to-one from its underscored source. The spouse
            // fields come from spouse_firstName and spouse_lastName, whose names are written in
            // mixed case.
            CreateMap<CreateContactResource, IContactCreate>()
                .ForMember(x => x.CompanyName, x => x.MapFrom(y => y.company_name))
                .ForMember(x => x.EmailAddress, x => x.MapFrom(y => y.email_address))
                .ForMember(x => x.FirstName, x => x.MapFrom(y => y.first_name))
                .ForMember(x => x.LastName, x => x.MapFrom(y => y.last_name))
                .ForMember(x => x.WorkPhone, x => x.MapFrom(y => y.work_phone))
                .ForMember(x => x.SpouseFirstName, x => x.MapFrom(y => y.spouse_firstName))
                .ForMember(x => x.SpouseLastName, x => x.MapFrom(y => y.spouse_lastName))
                .ForMember(x => x.EntityTypeID, x => x.MapFrom(y => y.entity_type_id))
                .ForMember(x => x.ContactTypeID, x => x.MapFrom(y => y.contact_type_id))               
                .ForAllMembers(x => x.Condition(ObjectMappingConditions.SourceNotNullOrNotMergeOp));
           #endregion
        }
    }
}
