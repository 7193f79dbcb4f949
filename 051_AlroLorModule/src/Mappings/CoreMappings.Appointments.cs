/*
 * AutoMapper profile that registers conversions between contact models, local Schedule rows, the
 * application's appointment models and Exchange Web Services Appointment items. Appointments flow
 * from Schedule to AppointmentModel, where durations, reminders and a link id are derived, and on
 * to an Exchange Appointment whose times, reminder, importance and subject are built.
 * EWSAppointmentModel is mapped back to Schedule by reversing those derivations. The link id
 * string is stored as an extended property on the Exchange item, which ties the two sides
 * together. Several maps read dest.Service, so the destination Appointment must already be bound
 * to a service when mapped into.
 */
using AutoMapper;
using LinqLayer;
using Microsoft.Exchange.WebServices.Data;
using MiscLayer;
using AlroLor.Module.Models;
using System;
using System.Linq;

namespace AlroLor.Module.Mappings
{
    public partial class CoreMappings : Profile
    {
        /// <summary>
        /// Every map is declared in this constructor and takes effect when the profile is added to
        /// an AutoMapper configuration.
        /// </summary>
        public CoreMappings()
        {
            // EmptyIfNull turns null contact strings into empty ones, and the state text goes
            // through TryGetStateByString. InternalContact is left as it is on the destination.
            // ReverseMap also registers the Contacts to EWSContactModel direction.
            CreateMap<EWSContactModel, AlneBex.DAL.DbContext.Contacts>() 
                .ForMember(opt => opt.JobTitle, (config) => config.MapFrom(src => src.JobTitle))
                .ForMember(opt => opt.InternalContact, (config) => config.Ignore())
                .ForMember(opt => opt.AddressCity, (config) => config.MapFrom(src => src.City.EmptyIfNull()))
                .ForMember(opt => opt.AddressState, (config) => config.ResolveUsing(src => OMXUtility.TryGetStateByString(src.State)))
                .ForMember(opt => opt.AddressZip, (config) => config.MapFrom(src => src.PostalCode.EmptyIfNull()))
                .ForMember(opt => opt.AddressCounty, (config) => config.MapFrom(src => src.CountryOrRegion.EmptyIfNull()))
                .ForMember(opt => opt.FaxNumber, (config) => config.MapFrom(src => src.BusinessFax.EmptyIfNull()))
                .ForMember(opt => opt.HomeNumber, (config) => config.MapFrom(src => src.HomePhone.EmptyIfNull()))
                .ForMember(opt => opt.MobileNumber, (config) => config.MapFrom(src => src.MobilePhone.EmptyIfNull()))
                .ForMember(opt => opt.Email1Address, (config) => config.MapFrom(src => src.EmailAddress1.EmptyIfNull()))
                .ForMember(opt => opt.FirstName, (config) => config.MapFrom(src => src.GivenName.EmptyIfNull()))
                .ForMember(opt => opt.LastName, (config) => config.MapFrom(src => src.Surname.EmptyIfNull()))
                .ForMember(opt => opt.Comments, (config) => config.MapFrom(src => src.BodyText.EmptyIfNull()))
                .ReverseMap();

            // Self-map that normalizes a contact model into another instance: null strings become
            // empty and the state is resolved. Id is ignored, so the destination keeps its own
            // identity.
            CreateMap<EWSContactModel, EWSContactModel>()
                .ForMember(opt => opt.City, (config) => config.MapFrom(src => src.City.EmptyIfNull()))
                .ForMember(opt => opt.State, config => config.ResolveUsing(src => OMXUtility.TryGetStateByString(src.State)))
                .ForMember(opt => opt.PostalCode, (config) => config.MapFrom(src => src.PostalCode.EmptyIfNull()))
                .ForMember(opt => opt.CountryOrRegion, (config) => config.MapFrom(src => src.CountryOrRegion.EmptyIfNull()))
                .ForMember(opt => opt.BusinessFax, (config) => config.MapFrom(src => src.BusinessFax.EmptyIfNull()))
                .ForMember(opt => opt.HomePhone, (config) => config.MapFrom(src => src.HomePhone.EmptyIfNull()))
                .ForMember(opt => opt.MobilePhone, (config) => config.MapFrom(src => src.MobilePhone.EmptyIfNull()))
                .ForMember(opt => opt.EmailAddress1, (config) => config.MapFrom(src => src.EmailAddress1.EmptyIfNull()))
                .ForMember(opt => opt.Id, (config) => config.Ignore());

            // Duration is total minutes, for example DurationHr 1 and DurationMin 30 give 90. The
            // AfterMap below runs only for this forward direction, not for the reversed map.
            CreateMap<Schedule, AlroLor.Module.Models.AppointmentModel>()
                .ForMember(opt => opt.Duration, (config) => config.ResolveUsing(src => (src.DurationHr * 60) + src.DurationMin))
                .AfterMap((src, dest) =>
                {
                    // PopupUnit 1, 2 and 3 mean minutes, hours and days. PopupValue 2 with unit 2
                    // gives 120. Any other unit yields 0.
                    var reminderMinutes = 0;
                    switch(src.PopupUnit)
                    {
                        case 1: reminderMinutes = src.PopupValue; break;
                        case 2: reminderMinutes = src.PopupValue * 60; break;
                        case 3: reminderMinutes = src.PopupValue * 1440; break;
                        default: reminderMinutes = 0; break;
                    }
                    dest.ReminderMinutes = reminderMinutes;

                    // The reminder moment is ScheduleBegin minus ReminderValue in units of
                    // minutes, hours, days, weeks (7 days) or months for units 1 to 5. Value 2
                    // with unit 4 is 14 days earlier. An unknown unit leaves the begin time
                    // unchanged.
                    var reminderTime = src.ScheduleBegin;
                    switch(src.ReminderUnit)
                    {
                        case 1: reminderTime = reminderTime.AddMinutes(src.ReminderValue * -1); break;
                        case 2: reminderTime = reminderTime.AddHours(src.ReminderValue * -1); break;
                        case 3: reminderTime = reminderTime.AddDays(src.ReminderValue * -1); break;
                        case 4: reminderTime = reminderTime.AddDays(src.ReminderValue * -7); break;
                        case 5: reminderTime = reminderTime.AddMonths(src.ReminderValue * -1); break;
                    }
                    dest.ReminderTime = reminderTime;

                    // A repeat series id takes precedence, so ScheduleRepeatID 42 gives
                    // "OTRpeatApt-42"; otherwise ScheduleID is used with the "OTApt-" prefix. This
                    // is the string that the Exchange maps store as the extended link property.
                    if (src.ScheduleRepeatID > 0)
                        dest.OTLinkID = String.Format("{0}{1}", "OTRpeatApt-", src.ScheduleRepeatID);
                    else
                        dest.OTLinkID = String.Format("{0}{1}", "OTApt-", src.ScheduleID);
                })
                .ReverseMap()
                .ForMember(opt => opt.ContactID, (config) => config.Ignore())
                .ForMember(opt => opt.ScheduleID, (config) => config.Ignore());

            // Copies a Schedule onto another and stamps DateTime with the current local time;
            // members not listed are copied by name.
            CreateMap<Schedule, Schedule>()
                .ForMember(opt => opt.DateTime, (config) => config.MapFrom(src => DateTime.Now))
                .ForMember(opt => opt.EmployeeID, (config) => config.MapFrom(src => src.EmployeeID))
                .ForMember(opt => opt.ContactID, (config) => config.MapFrom(src => src.ContactID))
                .ForMember(opt => opt.DisplayAs, (config) => config.MapFrom(src => src.DisplayAs))
                .ForMember(opt => opt.EmployeeID, (config) => config.MapFrom(src => src.EmployeeID))
                .ForMember(opt => opt.Location, (config) => config.MapFrom(src => src.Location))
                .ForMember(opt => opt.ScheduleTypeID, (config) => config.MapFrom(src => src.ScheduleTypeID));

            // Exchange item to flat model: Id becomes the UniqueId string, Body becomes its text,
            // and Duration is truncated to whole minutes, so 90.5 becomes 90.
            CreateMap<Appointment, EWSAppointmentModel>()
                .ForMember(opt => opt.Id, (config) => config.MapFrom(src => src.Id.UniqueId))
                .ForMember(opt => opt.BodyText, (config) => config.MapFrom(src => src.Body.Text))
                .ForMember(opt => opt.Duration, (config) => config.MapFrom(src => (int)src.Duration.TotalMinutes))
                .ForMember(opt => opt.Recurrence, (config) => config.MapFrom(src => src.Recurrence))
                .ForMember(opt => opt.OTLinkID, (config) => config.Ignore())
                .AfterMap((src, dest) =>
                {
                    // The link id is found by matching the property definition Id. If the item has
                    // no such property, OTLinkID becomes an empty string.
                    ExtendedProperty someProperty = src.ExtendedProperties.FirstOrDefault(prop => prop.PropertyDefinition.Id == OMXUtility.extendedPropertyOTLinkID.Id);
                    dest.OTLinkID = someProperty == null ? String.Empty : ((String)someProperty.Value);
                })
               .ReverseMap()
               .ForMember(opt => opt.Body, (config) => config.ResolveUsing(src => (String.IsNullOrWhiteSpace(src.BodyText)) ? null : new MessageBody(BodyType.Text, src.BodyText)))
               .ForMember(opt => opt.Recurrence, (config) => config.Ignore())
               .AfterMap((src, dest) =>
               {
                   // StartTimeZone is always the local zone. The EWS Managed API offers
                   // EndTimeZone only beyond Exchange 2007 SP1, so it is set only for other
                   // requested versions.
                   dest.StartTimeZone = TimeZoneInfo.Local;

                   if (dest.Service.RequestedServerVersion != ExchangeVersion.Exchange2007_SP1)
                       dest.EndTimeZone = TimeZoneInfo.Local;

                   // A null Recurrence in the model leaves any recurrence already on the
                   // destination item in place.
                   if (src.Recurrence != null)
                       dest.Recurrence = src.Recurrence;

                   dest.SetExtendedProperty(OMXUtility.extendedPropertyOTLinkID, src.OTLinkID);
               });

            // Copies an Exchange item onto another, then reapplies local time zones. The link
            // property is copied only when the source has one, so otherwise the destination keeps
            // its own.
            CreateMap<Appointment, Appointment>()
                .AfterMap((src, dest) =>
                {
                    dest.StartTimeZone = TimeZoneInfo.Local;
                    if (dest.Service.RequestedServerVersion != ExchangeVersion.Exchange2007_SP1)
                        dest.EndTimeZone = TimeZoneInfo.Local;
                    ExtendedProperty someProperty = src.ExtendedProperties.FirstOrDefault(prop => prop.PropertyDefinition.Id == OMXUtility.extendedPropertyOTLinkID.Id);
                    if (someProperty != null)
                        dest.SetExtendedProperty(OMXUtility.extendedPropertyOTLinkID, (String)someProperty.Value);
                });

            // Blank notes give a null Body. Location is trimmed and becomes null when blank.
            CreateMap<AppointmentModel, Appointment>()
                .ForMember(opt => opt.Body, (config) => config.ResolveUsing(src => (String.IsNullOrWhiteSpace(src.Notes)) ? null : new MessageBody(BodyType.Text, src.Notes)))
                .ForMember(opt => opt.Location, (config) => config.ResolveUsing(src => (!String.IsNullOrWhiteSpace(src.LocationDescription)) ? src.LocationDescription.Trim().NullIfEmpty() : null))
                .AfterMap((src, dest) =>
                {
                    dest.IsAllDayEvent = src.IsAllDay;

                    // All-day or zero-length appointments span from midnight of the start date to
                    // the next midnight (1440 minutes). A 14:30 begin becomes 00:00 to 00:00 on
                    // the following day.
                    if (src.IsAllDay || src.Duration == 0)
                    {
                        DateTime start = src.ScheduleBegin;
                        dest.Start = new DateTime(start.Year, start.Month, start.Day);
                        dest.End = dest.Start.AddMinutes((Int32)TimeSpan.FromDays(1).TotalMinutes);
                    }
                    else
                    {
                        // Otherwise the start is the relaxed begin time and the end adds Duration
                        // minutes, so 90 minutes from 09:00 ends at 10:30.
                        dest.Start = src.ScheduleBegin.Relax();
                        dest.End = dest.Start.AddMinutes(src.Duration);
                    }

                    // A reminder is set only when Popup is on and the appointment still lies in
                    // the future; past appointments get none. ReminderMinutes is the value derived
                    // from PopupUnit in the Schedule map.
                    dest.IsReminderSet = false;
                    if (src.Popup && src.ScheduleBegin.Relax() > DateTime.Now.Relax())
                    {
                        dest.IsReminderSet = true;
                        dest.ReminderMinutesBeforeStart = src.ReminderMinutes;
                    }

                    dest.StartTimeZone = TimeZoneInfo.Local;
                    if (dest.Service.RequestedServerVersion != ExchangeVersion.Exchange2007_SP1)
                        dest.EndTimeZone = TimeZoneInfo.Local;

                    // Priority 1 is High, 5 is Low and anything else Normal. The
                    // EWSAppointmentModel map turns these back into 1, 5 and 3.
                    switch (src.Priority)
                    {
                        case 1: dest.Importance = Importance.High; break;
                        case 5: dest.Importance = Importance.Low; break;
                        default: dest.Importance = Importance.Normal; break;
                    }

                    // The title is the text after the first "~" if anything follows it, otherwise
                    // the whole DisplayAs. Status tags are appended in the order confirmed,
                    // cancelled, completed. A company other than blank or "(unspecified)", in any
                    // case, is put in front. DisplayAs "Old ~ Review", confirmed, company "Acme"
                    // gives "Acme ~ Review (confirmed)". An empty result makes Subject null.
                    var display = src.DisplayAs.IndexOf("~");
                    var title = (display > -1) ? (src.DisplayAs.Length > display + 1) ? src.DisplayAs.Substring(display + 1).Trim() : src.DisplayAs.Trim() : src.DisplayAs.Trim();
                    if (src.Confirmed) title += String.Format(" {0}", "(confirmed)");
                    if (src.Cancelled) title += String.Format(" {0}", "(cancelled)");
                    if (src.Completed) title += String.Format(" {0}", "(completed)");
                    if (!String.IsNullOrWhiteSpace(src.CompanyName) && src.CompanyName.Trim().ToLower() != "(unspecified)") title = String.Format("{0} ~ {1}", src.CompanyName.Trim(), title.Trim());
                    dest.Subject = title.Trim().NullIfEmpty();

                    // The link id is written so the Exchange item can later be matched to its
                    // local row.
                    dest.SetExtendedProperty(OMXUtility.extendedPropertyOTLinkID, src.OTLinkID);
                });

            // Same building of the Exchange item for a repeat appointment; the contact name takes
            // the place of the company in the subject prefix.
            CreateMap<RepeatAppointmentModel, Appointment>()
                .ForMember(opt => opt.Body, (config) => config.ResolveUsing(src => (String.IsNullOrWhiteSpace(src.Notes)) ? null : new MessageBody(BodyType.Text, src.Notes)))
                .ForMember(opt => opt.Location, (config) => config.ResolveUsing(src => (!String.IsNullOrWhiteSpace(src.Location)) ? src.Location.Trim().NullIfEmpty() : null))
                .ForMember(opt => opt.Recurrence, (config) => config.Ignore())
                .AfterMap((src, dest) =>
                {
                    // Times and all-day state are changed only on single items and exceptions.
                    // Occurrences and recurring masters keep the times already on the destination.
                    // The check reads the existing destination's AppointmentType.
                    if (dest.AppointmentType == AppointmentType.Single || dest.AppointmentType == AppointmentType.Exception)
                    {
                        dest.IsAllDayEvent = src.IsAllDay;

                        if (src.IsAllDay || src.Duration == 0)
                        {
                            DateTime start = src.Start;
                            dest.Start = new DateTime(start.Year, start.Month, start.Day);
                            dest.End = dest.Start.AddMinutes((Int32)TimeSpan.FromDays(1).TotalMinutes);
                        }
                        else
                        {
                            dest.Start = src.Start.Relax();
                            dest.End = dest.Start.AddMinutes(src.Duration);
                        }
                    }

                    // Reminder, time zones, importance, subject and link id are applied for every
                    // appointment type, unlike the times above.
                    dest.IsReminderSet = false;
                    if (src.PopupOn && src.Start.Relax() > DateTime.Now.Relax())
                    {
                        dest.IsReminderSet = true;
                        dest.ReminderMinutesBeforeStart = src.ReminderMinutes;
                    }

                    dest.StartTimeZone = TimeZoneInfo.Local;
                    if (dest.Service.RequestedServerVersion != ExchangeVersion.Exchange2007_SP1)
                        dest.EndTimeZone = TimeZoneInfo.Local; 

                    switch (src.Priority)
                    {
                        case 1: dest.Importance = Importance.High; break;
                        case 5: dest.Importance = Importance.Low; break;
                        default: dest.Importance = Importance.Normal; break;
                    }

                    var display = src.DisplayAs.IndexOf("~");
                    var title = (display > -1) ? (src.DisplayAs.Length > display + 1) ? src.DisplayAs.Substring(display + 1).Trim() : src.DisplayAs.Trim() : src.DisplayAs.Trim();
                    if (src.Confirmed) title += String.Format(" {0}", "(confirmed)");
                    if (src.Cancelled) title += String.Format(" {0}", "(cancelled)");
                    if (src.Completed) title += String.Format(" {0}", "(completed)");
                    // A contact other than blank or "(unspecified)" prefixes the title as "Contact
                    // ~ title".
                    if (!String.IsNullOrWhiteSpace(src.Contact) && src.Contact.Trim().ToLower() != "(unspecified)") title = String.Format("{0} ~ {1}", src.Contact.Trim(), title.Trim());
                    dest.Subject = title.Trim().NullIfEmpty();

                    dest.SetExtendedProperty(OMXUtility.extendedPropertyOTLinkID, src.OTLinkID);
                });

            // Exchange model back to a Schedule row. Notes are the trimmed body, null when empty,
            // and Popup follows IsReminderSet.
            CreateMap<EWSAppointmentModel, Schedule>()
                .ForMember(opt => opt.Notes, (config) => config.MapFrom(src => src.BodyText.Trim().NullIfEmpty()))
                .ForMember(opt => opt.ScheduleBegin, (config) => config.MapFrom(src => src.Start))
                .ForMember(opt => opt.Popup, (config) => config.MapFrom(src => src.IsReminderSet))
                .AfterMap((src, dest) =>
                {
                    // All-day items, or ones lasting exactly 1440 minutes, get zero duration, an
                    // end equal to the begin time and IsAllDay set.
                    if (src.IsAllDayEvent || src.DurationMinutes == (int)TimeSpan.FromDays(1).TotalMinutes)
                    {
                        dest.DurationHr = 0;
                        dest.DurationMin = 0;
                        dest.ScheduleEnd = dest.ScheduleBegin.AddMinutes(0);
                        dest.IsAllDay = true;
                    } 
                    else
                    {
                        // Other durations are split into hours and minutes, so 135 minutes gives 2
                        // and 15, with the end 135 minutes after the begin.
                        dest.DurationHr = (Int32)Math.Floor((Double)src.DurationMinutes / 60);
                        dest.DurationMin = src.DurationMinutes % 60;
                        dest.ScheduleEnd = dest.ScheduleBegin.AddMinutes(src.DurationMinutes);
                        dest.IsAllDay = false;
                    }

                    // The reminder is stored in the largest unit that divides it evenly: 2880
                    // gives 2 days (unit 3), 120 gives 2 hours (unit 2) and 45 gives 45 minutes
                    // (unit 1). Zero minutes takes the first branch as 0 days. This is the inverse
                    // of the PopupUnit conversion in the Schedule map.
                    if (src.ReminderMinutesBeforeStart % (Int32)TimeSpan.FromDays(1).TotalMinutes == 0)
                    {
                        dest.PopupValue = (src.ReminderMinutesBeforeStart / (Int32)TimeSpan.FromDays(1).TotalMinutes);
                        dest.PopupUnit = 3;
                    }
                    else if (src.ReminderMinutesBeforeStart % (Int32)TimeSpan.FromHours(1).TotalMinutes == 0)
                    {
                        dest.PopupValue = (src.ReminderMinutesBeforeStart / (Int32)TimeSpan.FromHours(1).TotalMinutes);
                        dest.PopupUnit = 2;
                    }
                    else
                    {
                        dest.PopupValue = (src.ReminderMinutesBeforeStart);
                        dest.PopupUnit = 1;
                    }

                    // High, Low and Normal map back to priorities 1, 5 and 3.
                    switch (src.Importance)
                    {
                        case Importance.High: dest.Priority = 1; break;
                        case Importance.Low: dest.Priority = 5; break;
                        case Importance.Normal: dest.Priority = 3; break;
                    }

                    // Drops the "Company ~ " prefix added when building the subject by keeping the
                    // text after the first "~". Because the length test uses >=, "Meeting~" yields
                    // an empty title. Status text is then stripped and the rest trimmed into
                    // DisplayAs.
                    var display = src.Subject.IndexOf("~");
                    var title = (display > -1) ? (src.Subject.Length >= display + 1) ? src.Subject.Substring(display + 1) : src.Subject : src.Subject;
                    dest.DisplayAs = OMXUtility.StripStatus(title).Trim();
                });

            // Start, notes and the reminder flag are mapped, and other members go by name.
            // RepeatEndDate is ignored, so the destination keeps its own end date.
            CreateMap<EWSAppointmentModel, RepeatAppointmentModel>()
                .ForMember(opt => opt.Notes, (config) => config.MapFrom(src => src.BodyText.Trim().NullIfEmpty()))
                .ForMember(opt => opt.Start, (config) => config.MapFrom(src => src.Start))
                .ForMember(opt => opt.PopupOn, (config) => config.MapFrom(src => src.IsReminderSet))
                .ForMember(opt => opt.RepeatEndDate, (config) => config.Ignore());
        }
    }
}
