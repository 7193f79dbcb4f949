/*
 * Maps data in both directions between the LinqLayer records (schedules, contacts, time cards,
 * calls, notes, to-dos and lookup rows) and the mobile app's models, all as one AutoMapper
 * profile. Reading builds models from each record's underlying table row, turning null columns
 * into 0, DateTime.MinValue or Guid.Empty, and builds phone numbers and addresses through the
 * Phone and Address helpers. Writing uses AfterMap to copy model fields onto the row the
 * destination record already holds, so the caller must map onto a record whose row exists. The
 * tuple maps at the top let the appointment and contact maps build PhoneNumberModel,
 * CompletedModel and CancelledModel values from plain columns. Date and time columns are joined
 * into one DateTime on reading and split again on writing, with the time stored on a fixed base
 * date.
 */
using System;
using System.Data.Linq;
using AutoMapper;
using LinqLayer;
using AlneBex.ServiceModel.Enums;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Activity;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Appointment;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Call;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Country;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Employee;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Note;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Project;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Settings.Company;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Settings.Company.PayrollAndTime;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Settings.User;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Settings.User.DefaultValues;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.TimeCard;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.ToDo;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Type;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.WorkCode;

namespace OTAPI.Module.Mappings
{
    /// <summary>
    /// The maps between LinqLayer's records and the mobile app's models. The host (049) reads profiles the
    /// AutoMapper 3 way: it adds the profile, then calls Configure.
    /// </summary>
    public partial class ApiCoreMappings : Profile
    {
        /// <summary>
        /// Every map is registered in this one method, and maps can use each other by type. For
        /// example, the Schedule map's MapFrom returns a Tuple, which AutoMapper then converts
        /// through the tuple maps registered just below. The Contact map's Address and AltContacts
        /// members rely on the tblContact and tblAltContact maps registered further down.
        /// </summary>
        protected override void Configure()
        {
            // Item1 is the phone type, Item2 the number and Item3 the extension. Only the
            // contact's work number passes an extension; every other caller passes null as Item3.
            CreateMap<System.Tuple<PhoneType, string, string>, PhoneNumberModel>().ConvertUsing(x => Phone(x.Item1, x.Item2, x.Item3));
            // The tuple holds (flag, employee id, date). The cancelled map below uses the same
            // tuple shape, so the destination member's type (CompletedModel or CancelledModel) is
            // what decides which of the two converters runs.
            CreateMap<System.Tuple<bool, int?, DateTime?>, CompletedModel>()
                .ConvertUsing(x => new CompletedModel { IsCompleted = x.Item1, CompletedByEmployeeId = x.Item2, CompletedDate = x.Item3 });
            CreateMap<System.Tuple<bool, int?, DateTime?>, CancelledModel>()
                .ConvertUsing(x => new CancelledModel { IsCancelled = x.Item1, CancelledByEmployeeId = x.Item2, CancelledDate = x.Item3 });

            // Completed and cancelled dates go through ToUniversalTime before they are packed into
            // their tuples. Null ids and null end times become 0 and DateTime.MinValue.
            // IsMultiAppointment is true only when AssociatedEmployees has at least one entry.
            // WorkCode is ignored, so only WorkCodeId reaches the app.
            CreateMap<Schedule, AppointmentModel>()
                .ForMember(y => y.PhoneNumber, opt => opt.MapFrom(y => Tuple.Create(PhoneType.AppointmentPhoneNumber, y.PhoneNumber, (string)null)))
                .ForMember(y => y.Completed, opt => opt.MapFrom(y => Tuple.Create(y.Completed, y.CompletedStaffID, y.CompletedDate.HasValue
                    ? (DateTime?)y.CompletedDate.Value.ToUniversalTime()
                    : null)))
                .ForMember(y => y.Cancelled, opt => opt.MapFrom(y => Tuple.Create(y.Cancelled, y.CancelledBy, y.CancelledDate.HasValue
                    ? (DateTime?)y.CancelledDate.Value.ToUniversalTime()
                    : null)))
                .ForMember(y => y.Id, opt => opt.MapFrom(y => y.ScheduleID))
                .ForMember(y => y.ContactId, opt => opt.MapFrom(y => y.ScheduleTable.fldScheduleContactID))
                .ForMember(y => y.EmployeeId, opt => opt.MapFrom(y => y.ScheduleTable.fldScheduleEmployeeID ?? 0))
                .ForMember(y => y.AssociatedEmployeeIds, opt => opt.MapFrom(y => y.AssociatedEmployees))
                .ForMember(y => y.IsMultiAppointment, opt => opt.MapFrom(y => y.AssociatedEmployees.Count > 0))
                .ForMember(y => y.IsRepeatingAppointment, opt => opt.MapFrom(y => y.ScheduleTable.fldScheduleRepeatID != null))
                .ForMember(y => y.BeginDateTime, opt => opt.MapFrom(y => y.ScheduleBegin))
                .ForMember(y => y.EndDateTime, opt => opt.MapFrom(y => y.ScheduleTable.fldScheduleEnd ?? DateTime.MinValue))
                .ForMember(y => y.LocationTypeId, opt => opt.MapFrom(y => y.ScheduleTable.fldLocation))
                .ForMember(y => y.Note, opt => opt.MapFrom(y => y.ScheduleTable.fldScheduleNotes))
                .ForMember(y => y.Subject, opt => opt.MapFrom(y => y.ScheduleTable.fldDisplayAs))
                .ForMember(y => y.EventTypeId, opt => opt.MapFrom(y => y.ScheduleTable.fldScheduleTypeID ?? 0))
                .ForMember(y => y.AddToActivityList, opt => opt.MapFrom(y => y.ScheduleTable.fldScheduleReminderOn))
                .ForMember(y => y.AddToActivityListValue, opt => opt.MapFrom(y => y.ScheduleTable.fldScheduleReminderValue ?? 0))
                .ForMember(y => y.AddToActivityListUnitType, opt => opt.MapFrom(y => y.ScheduleTable.fldScheduleReminderUnit ?? 0))
                .ForMember(y => y.PopUpReminder, opt => opt.MapFrom(y => y.ScheduleTable.fldSchedulePopup))
                .ForMember(y => y.PopUpReminderValue, opt => opt.MapFrom(y => y.ScheduleTable.fldSchedulePopupValue ?? 0))
                .ForMember(y => y.PopUpReminderUnitType, opt => opt.MapFrom(y => y.ScheduleTable.fldSchedulePopupUnit ?? 0))
                .ForMember(y => y.WorkCodeId, opt => opt.MapFrom(y => y.ScheduleTable.fldWorkCodeID ?? 0))
                .ForMember(y => y.WorkCode, opt => opt.Ignore())
                .ForMember(y => y.ModifiedDate, opt => opt.MapFrom(y => y.ScheduleTable.fldModifiedDate));

            // Members not named here are filled by AutoMapper's usual name matching. After that,
            // AfterMap overwrites the schedule row's columns from the model. The two ForMember
            // lines yield null ids when the app sends no Completed or Cancelled object.
            CreateMap<AppointmentModel, Schedule>()
                .ForMember(x => x.CompletedStaffID, opt =>
                    opt.MapFrom(y => y.Completed != null ? y.Completed.CompletedByEmployeeId : null))
                .ForMember(x => x.CancelledBy, opt =>
                    opt.MapFrom(y => y.Cancelled != null ? y.Cancelled.CancelledByEmployeeId : null))
                .AfterMap((y, x) =>
                {
                    // AfterMap writes through the row the destination Schedule already holds. If
                    // ScheduleTable were null, the first assignment below would throw a
                    // NullReferenceException.
                    var row = x.ScheduleTable;
                    row.fldScheduleContactID = y.ContactId;
                    row.fldScheduleEmployeeID = y.EmployeeId;
                    row.fldScheduleBegin = y.BeginDateTime;
                    row.fldScheduleEnd = y.EndDateTime;
                    row.fldLocation = y.LocationTypeId;
                    row.fldScheduleNotes = y.Note;
                    // When the model has no PhoneNumber object, the column is set to null, so the
                    // stored number is cleared rather than kept.
                    row.fldSchedulePhoneNumber = y.PhoneNumber?.Number;
                    row.fldDisplayAs = y.Subject;
                    row.fldScheduleTypeID = y.EventTypeId;
                    row.fldScheduleReminderOn = y.AddToActivityList;
                    row.fldScheduleReminderValue = y.AddToActivityListValue;
                    row.fldScheduleReminderUnit = y.AddToActivityListUnitType;
                    row.fldSchedulePopup = y.PopUpReminder;
                    row.fldSchedulePopupValue = y.PopUpReminderValue;
                    row.fldSchedulePopupUnit = y.PopUpReminderUnitType;
                    // A missing Completed object counts as not completed. The next line then also
                    // nulls the completed date, so omitting the object clears both columns.
                    row.fldScheduleCompleted = y.Completed != null && y.Completed.IsCompleted;
                    row.fldScheduleCompletedDate = y.Completed?.CompletedDate;
                    // The cancelled flag and date follow the same rule as the completed pair: a
                    // null Cancelled object writes false and null.
                    row.fldScheduleCancelled = y.Cancelled != null && y.Cancelled.IsCancelled;
                    row.fldCancelledDate = y.Cancelled?.CancelledDate;
                    row.fldWorkCodeID = y.WorkCodeId;
                });

            // Six phone members each go through a tuple carrying their own PhoneType. Only the
            // work number carries an extension. Address is mapped from the whole contact row
            // through the tblContact-to-AddressModel map. AltContacts and Dependents come out as
            // id-only lists through the tblAltContact and tblFamilyInfo maps. A null external
            // identifier becomes Guid.Empty.
            CreateMap<Contact, ContactModel>()
                .ForMember(x => x.PrimaryNumber, opt =>
                    opt.MapFrom(y => Tuple.Create(PhoneType.PrimaryNumber, y.MainPhone, (string)null)))
                .ForMember(x => x.HomeNumber, opt =>
                       opt.MapFrom(y => Tuple.Create(PhoneType.HomeNumber, y.HomePhone, (string)null)))
                .ForMember(x => x.WorkNumber, opt =>
                    opt.MapFrom(y => Tuple.Create(PhoneType.WorkNumber, y.WorkPhone, y.WorkExtension)))
                .ForMember(x => x.MobileNumber, opt =>
                    opt.MapFrom(y => Tuple.Create(PhoneType.MobileNumber, y.MobilePhone, (string)null)))
                .ForMember(x => x.AlternateNumber, opt =>
                    opt.MapFrom(y => Tuple.Create(PhoneType.AlternateNumber, y.ExtraPhone1, (string)null)))
                .ForMember(x => x.InternationalNumber, opt =>
                    opt.MapFrom(y => Tuple.Create(PhoneType.InternationalNumber, y.IntPhone, (string)null)))
                .ForMember(x => x.Id, opt => opt.MapFrom(y => y.ContactID))
                .ForMember(x => x.ExternalIdentifier, opt => opt.MapFrom(y => y.ContactTable.fldExternalIdentifier ?? Guid.Empty))
                .ForMember(x => x.ContactImage, opt => opt.MapFrom(y => y.ContactImage.ToArray()))
                .ForMember(x => x.FileAs, opt => opt.MapFrom(y => y.CompanyName))
                .ForMember(x => x.ContactTypeId, opt => opt.MapFrom(y => y.ContactTable.fldContactTypeID))
                .ForMember(x => x.Address, opt => opt.MapFrom(y => y.ContactTable))
                .ForMember(x => x.Email, opt => opt.MapFrom(y => y.EmailAddress))
                .ForMember(x => x.MainWebsite, opt => opt.MapFrom(y => y.WebAddress))
                .ForMember(x => x.Twitter, opt => opt.MapFrom(y => y.Information(false).TwitterPageLink))
                .ForMember(x => x.Facebook, opt => opt.MapFrom(y => y.Information(false).FacebookPageLink))
                .ForMember(x => x.LinkedIn, opt => opt.MapFrom(y => y.Information(false).LinkedInPageLink))
                .ForMember(x => x.ModifiedDate, opt => opt.MapFrom(y => y.ContactTable.fldModifiedDate))
                .ForMember(x => x.AltContacts, opt => opt.MapFrom(y => y.ContactTable.tblAltContacts))
                .ForMember(x => x.Dependents, opt => opt.MapFrom(y => y.ContactTable.tblFamilyInfos));

            // AltContacts only names the contact's alternates (kept through otapi/alternates); nothing of them is written here.
            CreateMap<ContactModel, Contact>()
                .ForMember(x => x.ContactImage, opt =>
                   opt.MapFrom(y => y.ContactImage == null ? null : new Binary(y.ContactImage)))
                .ForMember(x => x.AltContacts, opt => opt.Ignore())
                .AfterMap((y, x) =>
                {
                    // Unlike the address below, each phone column is overwritten on every write. A
                    // null phone model therefore writes null into its number column, and for the
                    // work number into its extension column too.
                    var row = x.ContactTable;
                    row.fldCompanyName = y.FileAs;
                    row.fldContactTypeID = y.ContactTypeId;
                    row.fldAccountNumber = y.AccountNumber;
                    row.fldEmailAddress = y.Email;
                    row.fldWebAddress = y.MainWebsite;
                    row.fldMainPhone = y.PrimaryNumber?.Number;
                    row.fldWorkPhone = y.WorkNumber?.Number;
                    row.fldWorkExtension = y.WorkNumber?.Ext;
                    row.fldHomePhone = y.HomeNumber?.Number;
                    row.fldMobilePhone = y.MobileNumber?.Number;
                    row.fldExtraPhone1 = y.AlternateNumber?.Number;
                    row.fldIntPhone = y.InternationalNumber?.Number;
                    // A null Address leaves all seven address columns as they were, so the app can
                    // send a contact without an address and not erase it.
                    if (y.Address != null)
                    {
                        row.fldAddressLine1 = y.Address.AddressLine1;
                        row.fldAddressLine2 = y.Address.AddressLine2;
                        row.fldAddressLine3 = y.Address.AddressLine3;
                        row.fldCity = y.Address.City;
                        row.fldState = y.Address.StateId;
                        row.fldZipCode = y.Address.Zip;
                        row.fldCountry = y.Address.Country;
                    }
                    // This block runs when the app sends any social link, or when
                    // Information(false) already returns an object. The links are then written to
                    // the object returned by Information(true). All three links are assigned
                    // together, so a link the app sends as null is stored as null.
                    if (y.Twitter != null || y.Facebook != null || y.LinkedIn != null || x.Information(false) != null)
                    {
                        var info = x.Information(true);
                        info.TwitterPageLink = y.Twitter;
                        info.FacebookPageLink = y.Facebook;
                        info.LinkedInPageLink = y.LinkedIn;
                    }
                    // Date turns the default DateTime into null, so a model without a created date
                    // keeps the row's current value. For example, DateTime.MinValue gives null
                    // here, and the ?? falls back to row.fldCreatedDate.
                    row.fldCreatedDate = Date(y.CreatedDate) ?? row.fldCreatedDate;
                    // ModifiedDate is nullable in the model, so null keeps the row's stored
                    // modified date in the same way.
                    row.fldModifiedDate = y.ModifiedDate ?? row.fldModifiedDate;
                });

            // This is a narrower read of the same contact: only the ids, the image bytes and the
            // modified date.
            CreateMap<Contact, ContactImageModel>()
                .ForMember(x => x.Id, opt => opt.MapFrom(y => y.ContactID))
                .ForMember(x => x.ExternalIdentifier, opt => opt.MapFrom(y => y.ContactTable.fldExternalIdentifier ?? Guid.Empty))
                .ForMember(x => x.ContactImage, opt => opt.MapFrom(y => y.ContactImage.ToArray()))
                .ForMember(x => x.ModifiedDate, opt => opt.MapFrom(y => y.ContactTable.fldModifiedDate));

            // State is filled twice by the Address helper, as the numeric StateId and as the
            // abbreviation derived from it.
            CreateMap<tblContact, AddressModel>().ConvertUsing(x =>
                Address(x.fldAddressLine1, x.fldAddressLine2, x.fldAddressLine3, x.fldCity, x.fldState, x.fldZipCode, x.fldCountry));
            // Only the id and the external identifier are carried; a missing external identifier
            // becomes Guid.Empty.
            CreateMap<tblAltContact, AltContactsIdOnlyModel>().ConvertUsing(x =>
                new AltContactsIdOnlyModel { Id = x.fldAltContactID, ExternalIdentifier = x.fldExternalIdentifier ?? Guid.Empty });
            // Dependents are reduced to ids the same way as the alternate contacts above.
            CreateMap<tblFamilyInfo, DependentContactsIdOnlyModel>().ConvertUsing(x =>
                new DependentContactsIdOnlyModel { Id = x.fldFamilyInfoID, ExternalIdentifier = x.fldExternalIdentifier ?? Guid.Empty });

            // BeginDateTime joins the year, month and day of TimeCardDate with the hour, minute
            // and second of StartTime, so milliseconds are dropped. A null StartTime gives
            // midnight, because GetValueOrDefault returns DateTime.MinValue. The new DateTime has
            // Kind Unspecified, so ToUniversalTime treats it as local time. For example, a
            // 09:30:00 start with local time at UTC-5 gives 14:30 UTC on the same day. EndDateTime
            // is built the same way from EndTime. BillableRate is converted from decimal to
            // double.
            CreateMap<TimeCard, TimeCardModel>()
                .ForMember(x => x.BeginDateTime, opt =>
                    opt.ResolveUsing(y => new DateTime(
                        y.TimeCardDate.Year,
                        y.TimeCardDate.Month,
                        y.TimeCardDate.Day,
                        y.StartTime.GetValueOrDefault().Hour,
                        y.StartTime.GetValueOrDefault().Minute,
                        y.StartTime.GetValueOrDefault().Second).ToUniversalTime()))
                .ForMember(x => x.EndDateTime, opt =>
                    opt.ResolveUsing(y => new DateTime(
                        y.TimeCardDate.Year,
                        y.TimeCardDate.Month,
                        y.TimeCardDate.Day,
                        y.EndTime.GetValueOrDefault().Hour,
                        y.EndTime.GetValueOrDefault().Minute,
                        y.EndTime.GetValueOrDefault().Second).ToUniversalTime()))
                .ForMember(x => x.Id, opt => opt.MapFrom(y => y.TimeCardID))
                .ForMember(x => x.ContactId, opt => opt.MapFrom(y => y.TimeCardTable.fldTimeCardContactID))
                .ForMember(x => x.EmployeeId, opt => opt.MapFrom(y => y.TimeCardTable.fldTimeCardEmployeeID ?? 0))
                .ForMember(x => x.ProjectId, opt => opt.MapFrom(y => y.TimeCardTable.fldTimeCardProjectID))
                .ForMember(x => x.AssignmentId, opt => opt.MapFrom(y => y.TimeCardTable.fldProjectStatusID))
                .ForMember(x => x.WorkCodeId, opt => opt.MapFrom(y => y.TimeCardTable.fldTimeCardWorkCodeID ?? 0))
                .ForMember(x => x.Billable, opt => opt.MapFrom(y => y.TimeCardTable.fldTimeCardBillable))
                .ForMember(x => x.Billed, opt => opt.MapFrom(y => y.TimeCardTable.fldTimeCardInvoiced))
                .ForMember(x => x.BillableHours, opt => opt.MapFrom(y => y.TimeCardTable.fldTimeCardBillableTime ?? 0))
                .ForMember(x => x.BillableRate, opt => opt.MapFrom(y => (double)(y.TimeCardTable.fldTimeCardBillableRate ?? 0)))
                .ForMember(x => x.TotalHours, opt => opt.MapFrom(y => y.TimeCardTable.fldTimeCardTotalTime ?? 0))
                .ForMember(x => x.Note, opt => opt.MapFrom(y => y.TimeCardTable.fldTimeCardNote))
                .ForMember(x => x.ModifiedDate, opt => opt.MapFrom(y => y.TimeCardTable.fldModifiedDate));

            // This reverses the read. ToLocalTime converts the app's UTC values back to local
            // time, and only the time of day is kept, added to the fixed base date. For example,
            // 14:30 UTC at UTC-5 becomes 09:30 local, so StartTime is the base date plus 9.5
            // hours. TimeCardDate takes the local date of BeginDateTime only, so an end that falls
            // on the next local day still belongs to the begin day's card.
            CreateMap<TimeCardModel, TimeCard>()
                .ForMember(x => x.StartTime, opt =>
                    opt.ResolveUsing(y => new DateTime(1899, 12, 30).AddTicks(y.BeginDateTime.ToLocalTime().TimeOfDay.Ticks)))
                .ForMember(x => x.EndTime, opt =>
                    opt.ResolveUsing(y => new DateTime(1899, 12, 30).AddTicks(y.EndDateTime.ToLocalTime().TimeOfDay.Ticks)))
                .ForMember(x => x.TimeCardDate, opt => opt.MapFrom(y => y.BeginDateTime.ToLocalTime().Date))
                .AfterMap((y, x) =>
                {
                    var row = x.TimeCardTable;
                    row.fldTimeCardContactID = y.ContactId;
                    row.fldTimeCardEmployeeID = y.EmployeeId;
                    row.fldTimeCardProjectID = y.ProjectId;
                    row.fldProjectStatusID = y.AssignmentId;
                    row.fldTimeCardWorkCodeID = y.WorkCodeId;
                    row.fldTimeCardBillable = y.Billable;
                    row.fldTimeCardBillableTime = y.BillableHours;
                    // The cast from double to decimal throws an OverflowException when the value
                    // is NaN, infinite or beyond decimal's range.
                    row.fldTimeCardBillableRate = (decimal)y.BillableRate;
                    row.fldTimeCardTotalTime = y.TotalHours;
                    row.fldTimeCardNote = y.Note;
                });

            // ContactExtId is read through the parent contact row and becomes Guid.Empty when
            // tblContact is null. The work number keeps its extension column; home and mobile
            // numbers have none.
            CreateMap<AltContact, AltContactModel>().ConvertUsing(x =>
            {
                var row = x.AltContactTable;
                return new AltContactModel
                {
                    Id = row.fldAltContactID,
                    ExternalIdentifier = row.fldExternalIdentifier ?? Guid.Empty,
                    ContactExtId = row.tblContact?.fldExternalIdentifier ?? Guid.Empty,
                    FirstName = row.fldFirstName,
                    LastName = row.fldLastName,
                    Title = row.fldTitle,
                    Email = row.fldEmailAddress,
                    WorkNumber = Phone(PhoneType.WorkNumber, row.fldWorkPhone, row.fldWorkExt),
                    HomeNumber = Phone(PhoneType.HomeNumber, row.fldHomePhone),
                    MobileNumber = Phone(PhoneType.MobileNumber, row.fldMobile),
                    Address = Address(row.fldAddressLine1, row.fldAddressLine2, row.fldAddressLine3, row.fldCity, row.fldStateID, row.fldZip, row.fldCountry),
                    CreatedDate = x.CreatedDate,
                    ModifiedDate = row.fldModifiedDate
                };
            });

            // There is no ForMember here: AutoMapper's name matching runs first, then AfterMap
            // copies the fields onto the row.
            CreateMap<AltContactModel, AltContact>().AfterMap((y, x) =>
            {
                var row = x.AltContactTable;
                row.fldFirstName = y.FirstName;
                row.fldLastName = y.LastName;
                row.fldTitle = y.Title;
                row.fldEmailAddress = y.Email;
                // As with contacts, a null phone model clears its columns, while a null Address
                // further down leaves the address columns untouched.
                row.fldWorkPhone = y.WorkNumber?.Number;
                row.fldWorkExt = y.WorkNumber?.Ext;
                row.fldHomePhone = y.HomeNumber?.Number;
                row.fldMobile = y.MobileNumber?.Number;
                if (y.Address != null)
                {
                    row.fldAddressLine1 = y.Address.AddressLine1;
                    row.fldAddressLine2 = y.Address.AddressLine2;
                    row.fldAddressLine3 = y.Address.AddressLine3;
                    row.fldCity = y.Address.City;
                    row.fldStateID = y.Address.StateId;
                    row.fldZip = y.Address.Zip;
                    row.fldCountry = y.Address.Country;
                }
                // This row's created-date column has no fld prefix. A default CreatedDate from the
                // app keeps the stored value, as in the contact map.
                row.CreatedDate = Date(y.CreatedDate) ?? row.CreatedDate;
                row.fldModifiedDate = y.ModifiedDate ?? row.fldModifiedDate;
            });

            CreateMap<ContactDependant, DependentModel>().ConvertUsing(x =>
            {
                var row = x.FamilyInfoTable;
                return new DependentModel
                {
                    Id = row.fldFamilyInfoID,
                    ExternalIdentifier = row.fldExternalIdentifier ?? Guid.Empty,
                    ContactExtId = row.tblContact?.fldExternalIdentifier ?? Guid.Empty,
                    FirstName = row.fldFirstName,
                    LastName = row.fldLastName,
                    Email = row.fldEmail,
                    WorkNumber = Phone(PhoneType.WorkNumber, row.fldWorkPhone),
                    HomeNumber = Phone(PhoneType.HomeNumber, row.fldHomePhone),
                    MobileNumber = Phone(PhoneType.MobileNumber, row.fldMobileNumber),
                    Address = Address(row.fldFamilyAddressLine1, row.fldFamilyAddressLine2, row.fldAddressLine3, row.fldFamilyCity, row.fldFamilyState, row.fldFamilyZipCode, row.fldCountry),
                    CreatedDate = x.CreatedDate,
                    ModifiedDate = row.fldModifiedDate
                };
            });

            // The write uses the same mixed set of address columns as the read, so each address
            // part is stored back in the column it was read from.
            CreateMap<DependentModel, ContactDependant>().AfterMap((y, x) =>
            {
                var row = x.FamilyInfoTable;
                row.fldFirstName = y.FirstName;
                row.fldLastName = y.LastName;
                row.fldEmail = y.Email;
                row.fldWorkPhone = y.WorkNumber?.Number;
                row.fldHomePhone = y.HomeNumber?.Number;
                row.fldMobileNumber = y.MobileNumber?.Number;
                if (y.Address != null)
                {
                    row.fldFamilyAddressLine1 = y.Address.AddressLine1;
                    row.fldFamilyAddressLine2 = y.Address.AddressLine2;
                    row.fldAddressLine3 = y.Address.AddressLine3;
                    row.fldFamilyCity = y.Address.City;
                    row.fldFamilyState = y.Address.StateId;
                    row.fldFamilyZipCode = y.Address.Zip;
                    row.fldCountry = y.Address.Country;
                }
                // Created and modified dates follow the same keep-if-absent rule as in the contact
                // and alternate contact maps.
                row.CreatedDate = Date(y.CreatedDate) ?? row.CreatedDate;
                row.fldModifiedDate = y.ModifiedDate ?? row.fldModifiedDate;
            });

            // FullName is trimmed, so a missing part leaves no stray space. A null last name
            // concatenates as an empty string, so "Ann" plus " " gives "Ann " and then "Ann".
            // Email falls back to "", but Credentials.Login takes the raw column and can be null.
            // The work phone column is presented as OtherNumber.
            CreateMap<Employee, EmployeeModel>().ConvertUsing(x =>
            {
                var row = x.EmployeeTable;
                return new EmployeeModel
                {
                    Id = row.fldEmployeeID,
                    FullName = (row.fldFirstName + " " + row.fldLastName).Trim(),
                    FirstName = row.fldFirstName,
                    LastName = row.fldLastName,
                    MiddleInitial = row.fldMiddleInitial,
                    Email = row.fldEmailAddress ?? "",
                    Current = row.fldCurrentEmployee,
                    MobileEnabled = row.fldMobileEnabled,
                    HomeNumber = Phone(PhoneType.HomeNumber, row.fldHomePhone),
                    MobileNumber = Phone(PhoneType.MobileNumber, row.fldMobilePhone),
                    OtherNumber = Phone(PhoneType.OtherNumber, row.fldWorkPhone),
                    Credentials = new AuthCredentialsModel
                    {
                        Id = row.fldEmployeeID,
                        CompanyId = row.fldCompanyID,
                        Login = row.fldEmailAddress,
                        EncryptedPassword = row.fldPassword,
                        TokenKey = x.TokenKey
                    },
                    CreatedDate = x.CreatedDate,
                    ModifiedDate = row.fldModifiedDate
                };
            });

            // Each default work code id that is null in the employee row becomes 0.
            CreateMap<Employee, DefaultWorkCodesModel>().ConvertUsing(x => new DefaultWorkCodesModel
            {
                WorkCode = x.EmployeeTable.fldEmployeeWCDefaultID ?? 0,
                ToDo = x.EmployeeTable.fldDefaultToDoWorkCodeID ?? 0,
                Call = x.EmployeeTable.fldDefaultCallWorkCodeID ?? 0,
                Appointment = x.EmployeeTable.fldDefaultApptWorkCodeID ?? 0
            });
            // Each of these maps wraps its source as the single member of the next level up.
            // AutoMapper does not chain them by itself, so getting from DefaultWorkCodesModel to
            // UserSettingsModel takes one Map call per level.
            CreateMap<DefaultWorkCodesModel, DefaultValueModel>().ConvertUsing(x => new DefaultValueModel { WorkCodes = x });
            CreateMap<DefaultValueModel, UserSettingsModel>().ConvertUsing(x => new UserSettingsModel { DefaultValues = x });
            CreateMap<TimeSettingsModel, PayrollAndTimeSettingsModel>().ConvertUsing(x => new PayrollAndTimeSettingsModel { TimeSettings = x });
            CreateMap<PayrollAndTimeSettingsModel, CompanySettingsModel>().ConvertUsing(x => new CompanySettingsModel { PayrollAndTime = x });

            // DueDate joins the date part of fldCallDate (DateTime.MinValue when null) with the
            // time of day of CallTime. For example, day D with a CallTime of the base date plus
            // 14:15 gives D at 14:15. No time-zone conversion is applied here.
            CreateMap<Calls, CallModel>().ConvertUsing(x =>
            {
                var row = x.CallTable;
                return new CallModel
                {
                    Id = row.fldCallID,
                    EmployeeId = row.fldFor ?? 0,
                    ContactId = row.fldContactID,
                    ContactExtId = row.tblContact?.fldExternalIdentifier ?? Guid.Empty,
                    FileAs = row.tblContact?.fldCompanyName,
                    ProjectId = row.fldCallProjectID,
                    PhoneNumber = Phone(PhoneType.PrimaryNumber, row.fldPhoneNumber),
                    Subject = row.fldSubject,
                    EventTypeId = row.fldEventTypeID ?? 0,
                    Notes = row.fldNotes,
                    Results = row.fldCallResults,
                    AddtoActivityList = row.fldTaskList,
                    AddToActivityListValue = row.fldCallActivityValue ?? 0,
                    AddToActivityListUnitType = row.fldCallActivityUnit ?? 0,
                    DueDate = (row.fldCallDate ?? DateTime.MinValue).Date + x.CallTime.TimeOfDay,
                    PopUpReminder = row.fldCallPopup,
                    PopUpReminderValue = row.fldCallReminderValue ?? 0,
                    PopUpReminderUnitType = row.fldCallReminderUnit ?? 0,
                    BudgetHours = row.fldBudgetHours ?? 0,
                    ActualHours = row.fldActualHours ?? 0,
                    PriorityType = row.fldPriority ?? 0,
                    Completed = row.fldCompleted,
                    CompletedDate = row.fldCallDateCompleted,
                    CreatedDate = x.CreatedDate,
                    ModifiedDate = row.fldModifiedDate
                };
            });

            // The reverse splits DueDate into a date-only column and a time column, the inverse of
            // the join in the read map.
            CreateMap<CallModel, Calls>().AfterMap((y, x) =>
            {
                var row = x.CallTable;
                row.fldFor = y.EmployeeId;
                row.fldContactID = y.ContactId;
                row.fldPhoneNumber = y.PhoneNumber?.Number;
                row.fldSubject = y.Subject;
                row.fldEventTypeID = y.EventTypeId;
                row.fldNotes = y.Notes;
                row.fldCallResults = y.Results;
                row.fldTaskList = y.AddtoActivityList;
                row.fldCallActivityValue = y.AddToActivityListValue;
                row.fldCallActivityUnit = y.AddToActivityListUnitType;
                row.fldCallDate = y.DueDate.Date;
                // The time is kept as an offset from the fixed base date. For example, a DueDate
                // at 14:15 stores the base date at 14:15, and the read map takes back only that
                // time of day.
                row.fldCallTime = new DateTime(1899, 12, 30) + y.DueDate.TimeOfDay;
                row.fldCallProjectID = y.ProjectId;
                row.fldCallPopup = y.PopUpReminder;
                row.fldCallReminderValue = y.PopUpReminderValue;
                // The unit stored here also chooses fldRemind's offset just below. For example,
                // unit 4 with value 2 gives DueDate minus 14 days, and unit 2 with value 1 gives
                // one hour before DueDate. An unknown unit puts the reminder at DueDate itself.
                // When PopUpReminder is false, fldRemind is not touched.
                row.fldCallReminderUnit = y.PopUpReminderUnitType;
                // the reminder's time, as the desktop program keeps it beside its value and unit (1 minutes, 2 hours, 3 days, 4 weeks, 5 months)
                if (y.PopUpReminder)
                    row.fldRemind = y.PopUpReminderUnitType switch
                    {
                        1 => y.DueDate.AddMinutes(-y.PopUpReminderValue),
                        2 => y.DueDate.AddHours(-y.PopUpReminderValue),
                        3 => y.DueDate.AddDays(-y.PopUpReminderValue),
                        4 => y.DueDate.AddDays(-7 * y.PopUpReminderValue),
                        5 => y.DueDate.AddMonths(-y.PopUpReminderValue),
                        _ => y.DueDate
                    };
                row.fldBudgetHours = y.BudgetHours;
                row.fldActualHours = y.ActualHours;
                // A priority of 0 is stored as null, and the read map turns null back into 0, so
                // the value survives a round trip.
                row.fldPriority = y.PriorityType == 0 ? (int?)null : y.PriorityType;
                row.fldCompleted = y.Completed;
                row.fldCallDateCompleted = y.CompletedDate;
            });

            // Date becomes DateTime.MinValue when fldNoteDate is null. Unlike calls and to-dos, a
            // note keeps its date and time in the single fldNoteDate column.
            CreateMap<Note, NoteModel>().ConvertUsing(x =>
            {
                var row = x.NoteTable;
                return new NoteModel
                {
                    Id = row.fldNoteID,
                    EmployeeId = row.fldEmployeeID ?? 0,
                    ContactId = row.fldContactID,
                    ContactExtId = row.tblContact?.fldExternalIdentifier ?? Guid.Empty,
                    FileAs = row.tblContact?.fldCompanyName,
                    Subject = row.fldNoteSubject,
                    EventTypeId = row.EventTypeID ?? 0,
                    Notes = row.fldNoteMemo,
                    AddToActivityList = row.ReminderOn,
                    AddToActivityListValue = row.ActivityValue ?? 0,
                    AddToActivityListUnitType = row.ActivityUnit ?? 0,
                    AddToActivityListEmployeeId = row.ActivityListEmployeeID ?? 0,
                    Date = row.fldNoteDate ?? DateTime.MinValue,
                    Completed = row.Completed,
                    CompletedDate = row.CompletedDate,
                    CreatedDate = x.CreatedDate,
                    ModifiedDate = row.fldModifiedDate
                };
            });

            // fldNoteDate receives the whole DateTime, with no split into date and time.
            CreateMap<NoteModel, Note>().AfterMap((y, x) =>
            {
                var row = x.NoteTable;
                row.fldEmployeeID = y.EmployeeId;
                row.fldContactID = y.ContactId;
                row.fldNoteSubject = y.Subject;
                row.EventTypeID = y.EventTypeId;
                row.fldNoteMemo = y.Notes;
                row.ReminderOn = y.AddToActivityList;
                row.ActivityValue = y.AddToActivityListValue;
                row.ActivityUnit = y.AddToActivityListUnitType;
                row.ActivityListEmployeeID = y.AddToActivityListEmployeeId;
                row.fldNoteDate = y.Date;
                row.Completed = y.Completed;
                row.CompletedDate = y.CompletedDate;
            });

            CreateMap<ToDo, ToDoModel>().ConvertUsing(x =>
            {
                var row = x.ToDoTable;
                return new ToDoModel
                {
                    Id = row.fldToDoID,
                    EmployeeId = row.fldToDoEmployeeID ?? 0,
                    ContactId = row.fldToDoContactID,
                    ContactExtId = row.tblContact?.fldExternalIdentifier ?? Guid.Empty,
                    FileAs = row.tblContact?.fldCompanyName,
                    ProjectId = row.fldToDoProjectID,
                    PhoneNumber = Phone(PhoneType.PrimaryNumber, row.fldPhoneNumber),
                    Subject = row.fldToDoSubject,
                    EventTypeId = row.fldEventTypeID ?? 0,
                    Notes = row.fldToDoNotes,
                    Results = row.fldToDoResults,
                    AddToActivityList = row.fldToDoReminderOn,
                    AddToActivityListValue = row.fldActivityValue ?? 0,
                    AddToActivityListUnitType = row.fldActivityUnit ?? 0,
                    DueDate = (row.fldToDoDate ?? DateTime.MinValue).Date + x.ToDoTime.TimeOfDay,
                    BudgetHours = row.fldBudgetHours ?? 0,
                    ActualHours = row.fldActualHours ?? 0,
                    Priority = row.fldToDoPriority ?? 0,
                    Completed = row.fldToDoCompleted,
                    CompletedDate = row.fldToDoDateCompleted,
                    CreatedDate = x.CreatedDate,
                    ModifiedDate = row.fldModifiedDate
                };
            });

            // The write mirrors the call map: the date and time columns are split from DueDate,
            // and a priority of 0 is stored as null.
            CreateMap<ToDoModel, ToDo>().AfterMap((y, x) =>
            {
                var row = x.ToDoTable;
                row.fldToDoEmployeeID = y.EmployeeId;
                row.fldToDoContactID = y.ContactId;
                row.fldPhoneNumber = y.PhoneNumber?.Number;
                row.fldToDoSubject = y.Subject;
                row.fldEventTypeID = y.EventTypeId;
                row.fldToDoNotes = y.Notes;
                row.fldToDoResults = y.Results;
                row.fldToDoReminderOn = y.AddToActivityList;
                row.fldActivityValue = y.AddToActivityListValue;
                row.fldActivityUnit = y.AddToActivityListUnitType;
                row.fldToDoDate = y.DueDate.Date;
                // The time of day is added to the fixed base date, the same layout the call map
                // uses for fldCallTime.
                row.fldToDoTime = new DateTime(1899, 12, 30) + y.DueDate.TimeOfDay;
                row.fldToDoProjectID = y.ProjectId;
                row.fldBudgetHours = y.BudgetHours;
                row.fldActualHours = y.ActualHours;
                row.fldToDoPriority = y.Priority == 0 ? (int?)null : y.Priority;
                row.fldToDoCompleted = y.Completed;
                row.fldToDoDateCompleted = y.CompletedDate;
            });

            // ContactExtId and FileAs come from the parent contact row and fall back to Guid.Empty
            // and null when it is not loaded.
            CreateMap<LinqLayer.Project, ProjectModel>().ConvertUsing(x =>
            {
                var row = x.ProjectTable;
                return new ProjectModel
                {
                    Id = row.fldProjectID,
                    ContactId = row.fldProjectContactID,
                    ContactExtId = row.tblContact?.fldExternalIdentifier ?? Guid.Empty,
                    FileAs = row.tblContact?.fldCompanyName,
                    Description = row.ProjectDescription,
                    Completed = row.fldProjectCompleted,
                    CompletedDate = row.fldProjectCompleteDate,
                    CreatedDate = x.CreatedDate,
                    ModifiedDate = row.fldModifiedDate
                };
            });

            // The contact is reached through the parent project row. When tblProject is null,
            // ContactId becomes 0 and ContactExtId becomes Guid.Empty.
            CreateMap<ProjectAssignment, ProjectAssignmentModel>().ConvertUsing(x =>
            {
                var row = x.ProjectStatusTable;
                return new ProjectAssignmentModel
                {
                    Id = row.fldStatusID,
                    ProjectId = row.fldProjectID,
                    ContactId = row.tblProject?.fldProjectContactID ?? 0,
                    ContactExtId = row.tblProject?.tblContact?.fldExternalIdentifier ?? Guid.Empty,
                    Description = row.StatusDescription,
                    CreatedDate = x.CreatedDate,
                    ModifiedDate = row.ModifiedDate
                };
            });

            // Only a read map exists for work codes in this profile.
            CreateMap<LinqLayer.WorkCode, WorkCodeModel>().ConvertUsing(x => new WorkCodeModel
            {
                Id = x.WorkCodeID,
                Description = x.WorkCodeTable.fldWorkCodeDesc,
                LongDescription = x.WorkCodeTable.fldWorkCodeLongDescription,
                Number = x.WorkCodeTable.fldWorkCodeNumeric,
                CreatedDate = x.CreatedDate,
                ModifiedDate = x.WorkCodeTable.fldModifiedDate
            });

            // Activities are also only read here. Null ids, priority and budget hours become 0,
            // and a null list date becomes DateTime.MinValue.
            CreateMap<LinqLayer.Activity, ActivityModel>().ConvertUsing(x => new ActivityModel
            {
                Id = x.EventID,
                ContactId = x.CurrentEventTable.fldContactID,
                EmployeeId = x.CurrentEventTable.fldEmployeeID ?? 0,
                EventTypeId = x.CurrentEventTable.fldEventTypeID ?? 0,
                DisplayName = x.CurrentEventTable.fldCompanyName,
                DisplayDate = x.CurrentEventTable.fldActivityListDate ?? DateTime.MinValue,
                Completed = x.CurrentEventTable.fldCompleted,
                Priority = x.CurrentEventTable.fldPriority ?? 0,
                BudgetHours = x.CurrentEventTable.fldBudgetHours ?? 0
            });

            // The lookup lists each map to an Id plus a single text column of their table row.
            CreateMap<ContactTitle, ContactTitleModel>().ConvertUsing(x => new ContactTitleModel { Id = x.TitleID, Description = x.TitleTable.fldTitle });
            CreateMap<ContactType, ContactTypeModel>().ConvertUsing(x => new ContactTypeModel { Id = x.ContactTypeID, Description = x.ContactTypeTable.fldContactType });
            CreateMap<EventType, EventTypeModel>().ConvertUsing(x => new EventTypeModel { Id = x.EventTypeID, Description = x.ScheduleColorTable.fldScheduleColorDescription });
            CreateMap<EventLocation, LocationTypeModel>().ConvertUsing(x => new LocationTypeModel { Id = x.LocationID, Description = x.LocationTable.fldLocationDesc });
            CreateMap<valTblCountry, CountryModel>().ConvertUsing(x => new CountryModel { Id = x.fldCountryID, Name = x.fldCountry });
        }

        /// <summary>
        /// The enum is stored as its int value in Type, and ext defaults to null for the numbers
        /// that have no extension.
        /// </summary>
        private static PhoneNumberModel Phone(PhoneType type, string number, string ext = null)
        {
            return new PhoneNumberModel { Type = (int)type, Number = number, Ext = ext };
        }

        /// <summary>
        /// StateId and State are set together, so the app gets both the numeric id and the
        /// abbreviation that Utility.StateAbbreviation returns for it.
        /// </summary>
        private static AddressModel Address(string line1, string line2, string line3, string city, int? stateId, string zip, string country)
        {
            return new AddressModel
            {
                AddressLine1 = line1,
                AddressLine2 = line2,
                AddressLine3 = line3,
                City = city,
                StateId = stateId,
                State = Utility.StateAbbreviation(stateId),
                Zip = zip,
                Country = country
            };
        }

        /// <summary>The date the app gives, or null when it gives none.</summary>
        private static DateTime? Date(DateTime date)
        {
            // default(DateTime) equals DateTime.MinValue, which is how a non-nullable model date
            // looks when the app sent none. For example, DateTime.MinValue returns null, while any
            // other value comes back unchanged.
            return date == default(DateTime) ? (DateTime?)null : date;
        }
    }
}
