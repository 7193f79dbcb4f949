/*
 * Builds an AutoMapper profile that turns data-layer rows and domain interfaces (payments, time
 * cards, contacts, offices, staff, schedules, settings, projects) into the resource objects the
 * server returns. The constructor stores a cache, and Configure then registers every map in one
 * pass. Most maps only rename members. A few compute values: time-of-day merging, fiscal year text
 * and schedule length. The state and schedule contact values call the cache each time a source
 * object is mapped, not when the profile is configured.
 */
using System;
using System.Linq.Expressions;
using AutoMapper;
using NodaTime;
using cytelor.Data;
using cytelor.Server.Model;

namespace cytelor.Server.ObjectMapping
{
    public class DomainModelToResourceProfile : Profile
    {
        /// <summary>
        /// Read by the lambdas in the contact and schedule maps each time they run, so it must be
        /// set before mapping starts; the constructor does this.
        /// </summary>
        private readonly IDbCache cache;

        public DomainModelToResourceProfile(IDbCache cache)
        {
            this.cache = cache;
        }

        protected override void Configure()
        {
            // Global converters: any destination member of type int or long that is filled from a
            // DateTime goes through the instant conversion. There are two maps so both integer
            // widths are covered.
            CreateMap<DateTime, int>().ConvertUsing(x => x.ToInstant().ToUnixTimestamp());
            CreateMap<DateTime, long>().ConvertUsing(x => x.ToInstant().ToUnixTimestamp());

            // The resource id comes from PortalID, not from PaymentMethodID, which has its own
            // member.
            CreateMap<LinqLayer.tblAPXPayment, APXPaymentMethodResource>()
                .ForMember(x => x.id, x => x.MapFrom(y => y.PortalID))
                .ForMember(x => x.payment_method_id, x => x.MapFrom(y => y.PaymentMethodID))
                .ForMember(x => x.payment_type, x => x.MapFrom(y => y.PaymentType))
                .ForMember(x => x.four_digit_num, x => x.MapFrom(y => y.FourDigitNum))
                .ForMember(x => x.expiration_date, x => x.MapFrom(y => y.ExpirationDate))
                .ForMember(x => x.account_name, x => x.MapFrom(y => y.AccountName))
                .ForMember(x => x.payer_id, x => x.MapFrom(y => y.PayerID));

            // start and end keep the card's date and take only the time of day from StartTime or
            // EndTime. For a card dated day D whose StartTime holds 09:30 on any day, start
            // becomes D 09:30. If StartTime or EndTime is null, that member falls back to midnight
            // of D.
            CreateMap<ITimeCard, TimeCardResource>()
                .ForMember(x => x.id, x => x.MapFrom(y => y.TimeCardID))
                .ForMember(x => x.date, x => x.MapFrom(y => y.TimeCardDate))
                .ForMember(x => x.start, x => x.MapFrom(y => y.StartTime.HasValue ? y.TimeCardDate.Date.Add(y.StartTime.Value.TimeOfDay) : y.TimeCardDate.Date))
                .ForMember(x => x.end, x => x.MapFrom(y => y.EndTime.HasValue ? y.TimeCardDate.Date.Add(y.EndTime.Value.TimeOfDay) : y.TimeCardDate.Date))
                .ForMember(x => x.billable_hours, x => x.MapFrom(y => y.BillableTime))
                .ForMember(x => x.hours, x => x.MapFrom(y => y.TotalTime))
                .ForMember(x => x.is_billable, x => x.MapFrom(y => y.Billable))
                .ForMember(x => x.notes, x => x.MapFrom(y => y.Note));

            // Flat table columns with the fld prefix; fldCompanyID becomes office_id, matching the
            // CompanyID source that the full contact map uses.
            CreateMap<LinqLayer.tblContact, LightContactResource>()
                .ForMember(x => x.account_number, x => x.MapFrom(y => y.fldAccountNumber))
                .ForMember(x => x.office_id, x => x.MapFrom(y => y.fldCompanyID))
                .ForMember(x => x.company_name, x => x.MapFrom(y => y.fldCompanyName))
                .ForMember(x => x.id, x => x.MapFrom(y => y.fldContactID))
                .ForMember(x => x.is_current, x => x.MapFrom(y => y.fldCurrent));

            // Members not listed here are left to AutoMapper's same-name matching. This map and
            // the IContactQueue map below differ only in their link and office sources and in
            // apx_payer_id.
            CreateMap<IContact, FullContactResource>()
                .ForMember(x => x.id, x => x.MapFrom(y => y.ContactID))
                .ForMember(x => x.website_url, x => x.MapFrom(y => y.WebAddress))
                .ForMember(x => x.twitter_url, x => x.MapFrom(y => y.TwitterPage))
                .ForMember(x => x.facebook_url, x => x.MapFrom(y => y.FacebookPage))
                .ForMember(x => x.linked_in_url, x => x.MapFrom(y => y.LinkedInPage))
                .ForMember(x => x.alt_phone, x => x.MapFrom(y => y.ExtraPhone1))
                .ForMember(x => x.international_phone, x => x.MapFrom(y => y.IntPhone))
                .ForMember(x => x.fiscal_year_end, x => x.MapFrom(y => y.FYEnding.HasValue ? y.FYEnding.Value.ToString("MM/dd") : ""))
                .ForMember(x => x.state_id_number, x => x.MapFrom(y => y.StateID))
                .ForMember(x => x.state_employment_number, x => x.MapFrom(y => y.EDDNumber))
                .ForMember(x => x.customer_service_phone, x => x.MapFrom(y => y.CustServPhone))
                .ForMember(x => x.misc_phone_description, x => x.MapFrom(y => y.ExtraPhone2Desc))
                .ForMember(x => x.misc_phone, x => x.MapFrom(y => y.ExtraPhone2))
                .ForMember(x => x.sales_tax_number, x => x.MapFrom(y => y.StateBoardNumber))
                .ForMember(x => x.state, x => x.MapFrom(y => cache.GetState(y.State ?? 0)))
                .ForMember(x => x.office_id, x => x.MapFrom(y => y.CompanyID))
                .ForMember(x => x.email, x => x.MapFrom(y => y.EmailAddress))
                .ForMember(x => x.date_of_incorporation, x => x.MapFrom(y => y.DOI))
                .ForMember(x => x.federal_employment_number, x => x.MapFrom(y => y.FEIN))
                .ForMember(x => x.apx_payer_id, x => x.MapFrom(y => y.APXPayerID));

            // Only three members are named; any other matching resource members fill by name.
            CreateMap<LinqLayer.Contact, LightContactResource>()
                .ForMember(x => x.id, x => x.MapFrom(y => y.ContactID))
                .ForMember(x => x.account_number, x => x.MapFrom(y => y.AccountNumber))
                .ForMember(x => x.company_name, x => x.MapFrom(y => y.CompanyName));

            // Same resource as the IContact map, but the social links come from the *Link members
            // and the office from OfficeID. No apx_payer_id rule is configured here.
            CreateMap<IContactQueue, FullContactResource>()
                .ForMember(x => x.id, x => x.MapFrom(y => y.ContactID))
                .ForMember(x => x.website_url, x => x.MapFrom(y => y.WebAddress))
                .ForMember(x => x.twitter_url, x => x.MapFrom(y => y.TwitterPageLink))
                .ForMember(x => x.facebook_url, x => x.MapFrom(y => y.FacebookPageLink))
                .ForMember(x => x.linked_in_url, x => x.MapFrom(y => y.LinkedInPageLink))
                .ForMember(x => x.alt_phone, x => x.MapFrom(y => y.ExtraPhone1))
                .ForMember(x => x.international_phone, x => x.MapFrom(y => y.IntPhone))
                .ForMember(x => x.fiscal_year_end, x => x.MapFrom(y => y.FYEnding.HasValue ? y.FYEnding.Value.ToString("MM/dd") : ""))
                .ForMember(x => x.state_id_number, x => x.MapFrom(y => y.StateID))
                .ForMember(x => x.state_employment_number, x => x.MapFrom(y => y.EDDNumber))
                .ForMember(x => x.customer_service_phone, x => x.MapFrom(y => y.CustServPhone))
                .ForMember(x => x.misc_phone_description, x => x.MapFrom(y => y.ExtraPhone2Desc))
                .ForMember(x => x.misc_phone, x => x.MapFrom(y => y.ExtraPhone2))
                .ForMember(x => x.sales_tax_number, x => x.MapFrom(y => y.StateBoardNumber))
                .ForMember(x => x.state, x => x.MapFrom(y => cache.GetState(y.State ?? 0)))
                .ForMember(x => x.office_id, x => x.MapFrom(y => y.OfficeID))
                .ForMember(x => x.email, x => x.MapFrom(y => y.EmailAddress))
                .ForMember(x => x.date_of_incorporation, x => x.MapFrom(y => y.DOI))
                .ForMember(x => x.federal_employment_number, x => x.MapFrom(y => y.FEIN));

            // Every value comes from the MyCompany1 part of the source. The SettingsResource map
            // below reads from both parts.
            CreateMap<IMyCompany, OfficeResource>()
                .ForMember(x => x.id, x => x.MapFrom(y => y.MyCompany1.CompanyID))
                .ForMember(x => x.name, x => x.MapFrom(y => y.MyCompany1.Office))
                .ForMember(x => x.custom1_label, x => x.MapFrom(y => y.MyCompany1.Custom1Label))
                .ForMember(x => x.custom2_label, x => x.MapFrom(y => y.MyCompany1.Custom2Label))
                .ForMember(x => x.custom3_label, x => x.MapFrom(y => y.MyCompany1.Custom3Label))
                .ForMember(x => x.custom4_label, x => x.MapFrom(y => y.MyCompany1.Custom4Label))
                .ForMember(x => x.custom5_label, x => x.MapFrom(y => y.MyCompany1.Custom5Label))
                .ForMember(x => x.company_name,
                           x => x.MapFrom(y => y.MyCompany1.CompanyName));

            // The timecard_summary_list_show_* members copy one setting each. The last three map
            // role flags to is_* names.
            CreateMap<IEmployee, StaffResource>()
                .ForMember(x => x.id, x => x.MapFrom(y => y.EmployeeID))
                .ForMember(x => x.name, x => x.MapFrom(y => y.FullName))
                .ForMember(x => x.timecard_summary_list_show_acct_number, x => x.MapFrom(y => y.TimeCardSummaryListShowAcctNumber))
                .ForMember(x => x.timecard_summary_list_show_date, x => x.MapFrom(y => y.TimeCardSummaryListShowDate))
                .ForMember(x => x.timecard_summary_list_show_project, x => x.MapFrom(y => y.TimeCardSummaryListShowProject))
                .ForMember(x => x.timecard_summary_list_show_status, x => x.MapFrom(y => y.TimeCardSummaryListShowStatus))
                .ForMember(x => x.timecard_summary_list_show_work_code, x => x.MapFrom(y => y.TimeCardSummaryListShowWorkCode))
                .ForMember(x => x.timecard_summary_list_show_work_code_description, x => x.MapFrom(y => y.TimeCardSummaryListShowWorkCodeDescription))
                .ForMember(x => x.timecard_summary_list_show_start_end_times, x => x.MapFrom(y => y.TimeCardSummaryListShowStartEndTimes))
                .ForMember(x => x.timecard_summary_list_show_billable_time, x => x.MapFrom(y => y.TimeCardSummaryListShowBillableTime))
                .ForMember(x => x.timecard_summary_list_show_notes, x => x.MapFrom(y => y.TimeCardSummaryListShowNotes))
                .ForMember(x => x.timecard_summary_list_show_rate, x => x.MapFrom(y => y.TimeCardSummaryListShowRate))
                .ForMember(x => x.is_admin, x => x.MapFrom(y => y.Admin))
                .ForMember(x => x.is_time_keeper, x => x.MapFrom(y => y.TimeKeeper))
                .ForMember(x => x.is_billing_manager, x => x.MapFrom(y => y.BillingManager));

            // Each mapped schedule makes one cache lookup for its contact.
            CreateMap<ISchedule, ScheduleResource>()
                .ForMember(x => x.id, x => x.MapFrom(y => y.ScheduleID))
                .ForMember(x => x.start, x => x.MapFrom(y => y.ScheduleBegin))
                .ForMember(x => x.duration, x => x.MapFrom(y => (int)y.ScheduleEnd.Subtract(y.ScheduleBegin).TotalMinutes))
                .ForMember(x => x.subject, x => x.MapFrom(y => y.DisplayAs))
                .ForMember(x => x.contact, x => x.MapFrom(y => cache.GetCompanyName(y.ContactID)))
                .ForMember(x => x.request_id, x => x.MapFrom(y => y.PortalRequestID));

            // Restriction settings come from MyCompany1, while both rounding settings come from
            // MyCompany2.
            CreateMap<IMyCompany, SettingsResource>()
                .ForMember(x => x.time_card_show_completed_projects, x => x.MapFrom(y => y.MyCompany1.TimeCardShowCompletedProjects))
                .ForMember(x => x.time_card_restrict_entry, x => x.MapFrom(y => y.MyCompany1.RestrictTimeEntry))
                .ForMember(x => x.time_card_restrict_entry_days, x => x.MapFrom(y => y.MyCompany1.RestrictTimeEntryDays))
                .ForMember(x => x.time_card_actual_rounding, x => x.MapFrom(y => y.MyCompany2.RoundActualTime))
                .ForMember(x => x.time_card_billable_rounding, x => x.MapFrom(y => y.MyCompany2.RoundBillableTime));

            // Only the id is renamed; every other ProjectResource member relies on name matching.
            CreateMap<IProject, ProjectResource>()
                .ForMember(x => x.id, x => x.MapFrom(y => y.ProjectID));
        }
    }
}
