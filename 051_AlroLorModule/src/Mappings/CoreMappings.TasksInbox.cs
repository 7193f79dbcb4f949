using AutoMapper;
using LinqLayer;
using Microsoft.Exchange.WebServices.Data;
using AlroLor.Module.Models;
using System;
using System.Linq;

namespace AlroLor.Module.Mappings
{
    public partial class CoreMappings : Profile
    {
        /// <summary>
        /// All maps are registered while the profile is constructed; each AfterMap callback runs
        /// after AutoMapper's member copy, so the values it assigns replace any same-named values
        /// copied by convention.
        /// </summary>
        public CoreMappings()
        {
            /// Save Models to DB
            #region Save Models to DB

            CreateMap<EWSAppointmentModel, RepeatAppointmentModel>()
                .AfterMap((src, dest) =>
                {
                    //EWS Appointment Duration is in Minutes.
                    //If Duration is equal to a Day. Denote it as All Day Event
                    if (src.IsAllDayEvent || src.DurationMinutes == 1440)
                    {
                        // A Duration of 0 with IsAllDay marks an all-day event, so a timed
                        // 1440-minute appointment is stored the same way as a flagged all-day one;
                        // the Schedule map then gives 0 hours, 0 minutes and an end equal to the
                        // begin.
                        dest.Duration = 0;
                        dest.IsAllDay = true;
                    }
                    else
                    {
                        // Timed events keep their length in minutes, e.g. 90, which the Schedule
                        // map later splits into 1 hour and 30 minutes.
                        dest.Duration = src.DurationMinutes;
                        dest.IsAllDay = false;
                    }

                    //EWS Reminder Time is in Minutes. Same is stored in Minutes; the schedule mapping derives Days
                    if (src.ReminderMinutesBeforeStart % 1440 == 0)
                    {
                        //Keep Minutes for whole Days
                        dest.ReminderMinutes = src.ReminderMinutesBeforeStart;
                    }
                    //EWS Reminder Time is in Minutes. Same is stored in Minutes; the schedule mapping derives Hours
                    else if (src.ReminderMinutesBeforeStart % 60 == 0)
                    {
                        //Keep Minutes for whole Hours
                        dest.ReminderMinutes = src.ReminderMinutesBeforeStart;
                    }
                    else
                    {
                        // Reminder is kept in minutes: 2880 stays 2880, 120 stays 120, 45 stays
                        // 45. Zero matches the day branch and gives 0.
                        dest.ReminderMinutes = src.ReminderMinutesBeforeStart;
                    }

                    //High = 1,Low = 5, Normal = 3
                    switch (src.Importance)
                    {
                        // Only the three Importance values are handled; Priority is left untouched
                        // for any other value.
                        case Importance.Low:
                            dest.Priority = 5;
                            break;
                        case Importance.Normal:
                            dest.Priority = 3;
                            break;
                        case Importance.High:
                            dest.Priority = 1;
                            break;
                    }

                    // Drops everything up to and including the first tilde, so "X ~ Meeting"
                    // becomes " Meeting" before StripStatus and Trim; a subject ending in a tilde
                    // yields an empty string, and a subject without one is used whole.
                    int index = src.Subject.IndexOf("~");
                    string stripstatus = index > -1 && src.Subject.Length >= index + 1 ? src.Subject.Substring(index + 1) : src.Subject;

                    // The stripped, trimmed text is what the schedule shows, while the full
                    // subject is not copied into DisplayAs.
                    dest.DisplayAs = OMXUtility.StripStatus(stripstatus).Trim();
                });

            // Second appointment step: turns the minute-based duration and reminder of
            // RepeatAppointmentModel into the split hour, minute and unit fields of Schedule.
            CreateMap<RepeatAppointmentModel, Schedule>()
                .ForMember(m => m.LocationID, opt => opt.MapFrom(src => src.LocationID))
                .ForMember(m => m.PopupOn, opt => opt.MapFrom(src => src.PopupOn))
                .ForMember(m => m.RepeatID, opt => opt.MapFrom(src => src.RepeatID))
                .ForMember(m => m.Start, opt => opt.MapFrom(src => src.Start))
                .AfterMap((src, dest) =>
                {
                    // Example: Duration 90 gives DurationHr 1 and DurationMin 30; Duration 0 gives
                    // 0 and 0.
                    dest.DurationHr = (int)Math.Floor((double)src.Duration / 60);
                    dest.DurationMin = src.Duration % 60;
                    // ScheduleEnd is derived from ScheduleBegin as it stands on the destination
                    // after the member copy, so the begin must already be set when this runs.
                    dest.ScheduleEnd = dest.ScheduleBegin.AddMinutes(src.Duration);

                    // 1 = Minute, 2 = Hour, 3 = Day
                    if (src.ReminderMinutes % 1440 == 0)
                    {
                        //Day format from Mobile
                        dest.PopupValue = (src.ReminderMinutes / 1440);
                        // Whole days take priority: 2880 gives value 2 with unit 3, and a reminder
                        // of 0 also lands here as 0 days.
                        dest.PopupUnit = 3;
                    }
                    else if (src.ReminderMinutes % 60 == 0)
                    {
                        //Hour Format from Mobile
                        dest.PopupValue = (src.ReminderMinutes / 60);
                        // Whole hours that are not whole days, e.g. 120, give value 2 with unit 2.
                        dest.PopupUnit = 2;
                    }
                    else
                    {
                        //Minute format
                        dest.PopupValue = src.ReminderMinutes;
                        // Anything else stays in minutes, e.g. 45 gives 45, and 90 gives 90
                        // because it is not a whole hour.
                        dest.PopupUnit = 1;
                    }
                });




            // The inbox item is keyed by the message's EWS unique id; UserAccountID and Deleted
            // are ignored so whatever the destination already holds is kept.
            CreateMap<EmailMessage, OTInboxItem>()
                .ForMember(m => m.InboxID, opt => opt.MapFrom(src => src.Id.UniqueId))
                .ForMember(m => m.UserAccountID, opt => opt.Ignore())
                .ForMember(m => m.Deleted, opt => opt.Ignore());

            #endregion

            /// Load From OTmobile To Models
            #region Load From OTmobile To Models

            CreateMap<Calls, CallModel>()
                .ForMember(m => m.OTLinkID, opt => opt.MapFrom(src => string.Format("{0}{1}", OMXUtility.ReservedOMxID.CallReservedID, src.CallID)));

            // The link ID is the reserved to-do prefix followed directly by the record id, the
            // same pattern used for calls.
            CreateMap<ToDo, ToDoModel>()
                .ForMember(m => m.OTLinkID, opt => opt.MapFrom(src => string.Format("{0}{1}", OMXUtility.ReservedOMxID.ToDoReservedID, src.ToDoID)));

            /// Load To OTmobile From Models
            #region Load To OTmobile From Models

            CreateMap<ProjectAssignment, ProjectAssignmentModel>()
                .ForMember(m => m.Description, opt => opt.MapFrom(src => string.Format("{0} - {1}", src.ProjectDescription, src.Description)))
                .ForMember(m => m.OTLinkID, opt => opt.MapFrom(src => string.Format("{0}{1}", OMxOTLinkIDParameters.ReservedProjectAssignment, src.StatusID)))
                .ForMember(m => m.Popup, opt => opt.MapFrom(src => src.Popup));
            #endregion
            #endregion

            /// TASK MAPPINGS
            #region TASK MAPPINGS
            #region Save Models To DB

            //Outbound mappings
            //Saving To Database
            CreateMap<Task, EWSTaskModel>()
                .ForMember(m => m.OTLinkID, opt => opt.MapFrom(src => src.Id.UniqueId))
                .ForMember(m => m.Body, opt => opt.MapFrom(src => src.Body.Text))
                .ForMember(m => m.CallContact, opt => opt.Ignore())
                .AfterMap((src, dest) =>
                {
                    // ReminderDueBy is copied only when the task has a reminder; otherwise the
                    // destination keeps its existing value.
                    if (src.IsReminderSet)
                        dest.ReminderDueBy = src.ReminderDueBy;

                    // The OTLinkID mapped from Id.UniqueId above is always replaced here: it
                    // becomes the value of the link ID extended property, or an empty string when
                    // the task does not carry that property, so the property has to be loaded with
                    // the task.
                    var loadResult = src.ExtendedProperties.FirstOrDefault(prop => prop.PropertyDefinition.Id == OMXUtility.extendedPropertyOTLinkID.Id);
                    dest.OTLinkID = loadResult == null ? string.Empty : (string)loadResult.Value;
                });

            //Inbound Mappings
            CreateMap<EmailMessage, EWSTaskModel>();
            // Copies by matching member names only.
            CreateMap<EWSTaskModel, OTInboxItem>();
            #endregion

            #region Load To OT Mobile From Models

            // Outbound call map: start and due date both come from the same combined call date and
            // time, so the task has no span.
            CreateMap<CallModel, Task>()
                .ForMember(m => m.StartDate, opt => opt.MapFrom(src => Extensions.Time(src.CallDate, src.CallTime)))
                .ForMember(m => m.IsReminderSet, opt => opt.MapFrom(src => src.Popup))
                .ForMember(m => m.DueDate, opt => opt.MapFrom(src => Extensions.Time(src.CallDate, src.CallTime)))
                .AfterMap((src, dest) =>
                {
                    // Hours are converted to whole minutes: 1.5 becomes 90. Zero or negative hours
                    // keep the task's existing work value.
                    dest.ActualWork = src.ActualHours > 0 ? (int?)Math.Round(src.ActualHours * 60) : dest.ActualWork;
                    // Same minute conversion as the line above, e.g. 2.25 budget hours give 135
                    // minutes of total work.
                    dest.TotalWork = src.BudgetHours > 0 ? (int?)Math.Round(src.BudgetHours * 60) : dest.TotalWork;

                    // The reminder time is set only when Popup is on; otherwise the task's
                    // existing reminder time is kept.
                    if (src.Popup)
                        dest.ReminderDueBy = src.ReminderDateTime;

                    // A completed call becomes Completed at 100 percent; every other call resets
                    // the task to NotStarted at 0, dropping any partial progress the task had. The
                    // inbound maps need both Completed status and 100 percent to read a task back
                    // as completed.
                    if (src.Completed)
                    {
                        dest.CompleteDate = Extensions.Time(src.DateCompleted, src.CompletedTime);
                        dest.Status = TaskStatus.Completed;
                        dest.PercentComplete = 100;
                    }
                    else
                    {
                        dest.Status = TaskStatus.NotStarted;
                        dest.PercentComplete = 0;
                    }

                    // Removes any old prefix up to the first tilde only when text follows it: "C1
                    // ~ Follow up" becomes "Follow up", but "Follow up~" is kept whole. This keeps
                    // repeated syncs from stacking contact prefixes.
                    int currentLenght = src.Subject.IndexOf('~');
                    var cleanString = (currentLenght > -1 && src.Subject.Length > currentLenght + 1)
                                        ? src.Subject.Substring(currentLenght + 1).Trim()
                                        : src.Subject.Trim();

                    // The comparison ignores case and surrounding spaces; with contact "C1" the
                    // subject becomes "CALL: C1 ~ Follow up", and with "(unspecified)" it becomes
                    // "CALL: Follow up".
                    if (src.CallContactString.Trim().ToLower() != "(unspecified)")
                    {
                        cleanString = src.CallContactString.Trim() + " ~ " + cleanString.Trim();
                    }

                    dest.Subject = string.Format("CALL: {0}", cleanString).Trim();
                    // Writes the link ID into the extended property that the Task to EWSTaskModel
                    // map reads back into OTLinkID.
                    dest.SetExtendedProperty(OMXUtility.extendedPropertyOTLinkID, src.OTLinkID);

                });

            // Inbound call map: work minutes become hours, e.g. 90 minutes of actual work gives
            // 1.5 ActualHours.
            CreateMap<EWSTaskModel, Calls>()
                .ForMember(m => m.ActualHours, opt => opt.MapFrom(src => (double)src.ActualWork / 60))
                .ForMember(m => m.Completed, opt => opt.MapFrom(src => src.Status == TaskStatus.Completed && src.PercentComplete == 100))
                .ForMember(m => m.Popup, opt => opt.MapFrom(src => src.IsReminderSet))
                .ForMember(m => m.BudgetHours, opt => opt.MapFrom(src => src.TotalWork.Value / 60d))
                .AfterMap((src, dest) =>
                {
                    // Only the Subject part of what GetTaskDetails returns is stored.
                    dest.Subject = OMXUtility.GetTaskDetails(src.Subject).Subject;

                    // A missing complete date falls back to OMXUtility.nullDate, which is then
                    // split into a date part and a time of day on the base date.
                    var completeDate = src.CompleteDate ?? OMXUtility.nullDate;
                    dest.DateCompleted = completeDate.Date;
                    dest.CompletedTime = new DateTime(1899, 12, 30, completeDate.Hour, completeDate.Minute, completeDate.Second);

                    // StartDate wins over DueDate; when both are missing the current local time is
                    // used.
                    var callDateTime = (src.StartDate == null && src.DueDate == null) ? DateTime.Now : (src.StartDate ?? src.DueDate).Value;
                    dest.CallDate = callDateTime.Date;
                    dest.CallTime = new DateTime(1899, 12, 30, callDateTime.Hour, callDateTime.Minute, callDateTime.Second);

                    ///Set Popup and Reminders
                    if (dest.Popup)
                    {
                        // Unit and value are derived from the gap between the call time and the
                        // reminder time, with seconds ignored: a 2-day gap gives unit 3 and value
                        // 2, 3 hours gives unit 2 and value 3, and 1 hour 30 minutes gives unit 1
                        // and value 90. A zero gap gives 0 days.
                        dest.ReminderDateTime = src.ReminderDueBy;

                        var timeSpan = callDateTime.Subtract(src.ReminderDueBy);
                        if (timeSpan.Minutes == 0 && timeSpan.Hours == 0)
                        {
                            dest.ReminderUnit = 3;
                            dest.ReminderValue = Convert.ToInt32(timeSpan.TotalDays);
                        }
                        else if (timeSpan.Minutes == 0)
                        {
                            dest.ReminderUnit = 2;
                            dest.ReminderValue = Convert.ToInt32(timeSpan.TotalHours);
                        }
                        else
                        {
                            dest.ReminderUnit = 1;
                            dest.ReminderValue = Convert.ToInt32(timeSpan.TotalMinutes);
                        }

                        // A reminder set after the call gives a negative span, e.g. -3 hours gives
                        // -3 with unit 2, so only the size is kept.
                        if (dest.ReminderValue < 0)
                        {
                            dest.ReminderValue *= -1;
                        }
                    }

                    // Runs after every other assignment, so any field it sets from the body text
                    // overrides the values above.
                    OMXUtility.ExtractCallDetailsFromEWSBody(src.BodyText, dest);
                });

            //ToDo Mapping Start
            CreateMap<ToDoModel, Task>()
                .ForMember(m => m.StartDate, opt => opt.MapFrom(src => Extensions.Time(src.ToDoDate, src.ToDoTime)))
                .ForMember(m => m.IsReminderSet, opt => opt.MapFrom(src => src.Popup))
                .ForMember(m => m.DueDate, opt => opt.MapFrom(src => Extensions.Time(src.ToDoDate, src.ToDoTime)))
                .AfterMap((src, dest) =>
                {
                    // Same hour-to-minute conversion and fallback as in the call map.
                    dest.ActualWork = src.ActualHours > 0 ? (int?)Math.Round(src.ActualHours * 60) : dest.ActualWork;
                    dest.TotalWork = src.BudgetHours > 0 ? (int?)Math.Round(src.BudgetHours * 60) : dest.TotalWork;

                    if (src.Popup)
                        dest.ReminderDueBy = src.ReminderDateTime;

                    if (src.Completed)
                    {
                        // Completion handling matches the call map, using the to-do's own
                        // completed date and time.
                        dest.CompleteDate = Extensions.Time(src.CompletedDate, src.CompletedTime);
                        dest.Status = TaskStatus.Completed;
                        dest.PercentComplete = 100;
                    }
                    else
                    {
                        dest.Status = TaskStatus.NotStarted;
                        dest.PercentComplete = 0;
                    }

                    // Same tilde stripping as the call subject: only text after the first tilde is
                    // kept, and only when some text follows it.
                    int currentLenght = src.Subject.IndexOf('~');
                    var cleanString = (currentLenght > -1 && src.Subject.Length > currentLenght + 1)
                                        ? src.Subject.Substring(currentLenght + 1).Trim()
                                        : src.Subject.Trim();

                    if (src.ContactNameString.Trim().ToLower() != "(unspecified)")
                    {
                        cleanString = src.ContactNameString.Trim() + " ~ " + cleanString.Trim();
                    }

                    dest.Subject = string.Format("TODO: {0}", cleanString).Trim();
                    dest.SetExtendedProperty(OMXUtility.extendedPropertyOTLinkID, src.OTLinkID);
                });

            CreateMap<EWSTaskModel, ToDo>()
                    .ForMember(m => m.ToDoID, opt => opt.Ignore())
                    .ForMember(m => m.ActualHours, opt => opt.MapFrom(src => (double)src.ActualWork / 60))
                    .ForMember(m => m.Completed, opt => opt.MapFrom(src => src.Status == TaskStatus.Completed && src.PercentComplete == 100))
                    .ForMember(m => m.Popup, opt => opt.MapFrom(src => src.IsReminderSet))
                    .ForMember(m => m.BudgetHours, opt => opt.MapFrom(src => src.TotalWork.Value / 60d))
                .AfterMap((src, dest) =>
                {
                    dest.Subject = OMXUtility.GetTaskDetails(src.Subject).Subject;

                    var completeDate = src.CompleteDate ?? OMXUtility.nullDate;
                    dest.CompletedDate = completeDate.Date;
                    dest.CompletedTime = new DateTime(1899, 12, 30, completeDate.Hour, completeDate.Minute, completeDate.Second);

                    var toDoDateTime = (src.StartDate == null && src.DueDate == null) ? DateTime.Now : (src.StartDate ?? src.DueDate).Value;
                    dest.ToDoDate = toDoDateTime.Date;
                    dest.ToDoTime = new DateTime(1899, 12, 30, toDoDateTime.Hour, toDoDateTime.Minute, toDoDateTime.Second);

                    ///Set Popup and Reminders
                    if (dest.Popup)
                    {
                        dest.ReminderDateTime = src.ReminderDueBy;

                        // Same unit derivation as the call map: whole days, then whole hours,
                        // otherwise minutes, measured from the to-do time to the reminder time.
                        var timeSpan = toDoDateTime.Subtract(src.ReminderDueBy);
                        if (timeSpan.Minutes == 0 && timeSpan.Hours == 0)
                        {
                            dest.ReminderUnit = 3;
                            dest.ReminderValue = Convert.ToInt32(timeSpan.TotalDays);
                        }
                        else if (timeSpan.Minutes == 0)
                        {
                            dest.ReminderUnit = 2;
                            dest.ReminderValue = Convert.ToInt32(timeSpan.TotalHours);
                        }
                        else
                        {
                            dest.ReminderUnit = 1;
                            dest.ReminderValue = Convert.ToInt32(timeSpan.TotalMinutes);
                        }

                        if (dest.ReminderValue < 0)
                        {
                            dest.ReminderValue *= -1;
                        }
                    }

                    // Body parsing runs last, so its values win over those set above.
                    OMXUtility.ExtractToDoDetailsFromEWSBody(src.BodyText, dest);
                });

            // Apart from the reminder flag, members are copied by name.
            CreateMap<ProjectAssignmentModel, Task>()
                .ForMember(m => m.IsReminderSet, opt => opt.MapFrom(src => src.Popup));

            CreateMap<EWSTaskModel, ProjectAssignment>()
                   .ForMember(m => m.ActualHours, opt => opt.MapFrom(src => (double)src.ActualWork / 60))
                   .ForMember(m => m.Completed, opt => opt.MapFrom(src => src.Status == TaskStatus.Completed && src.PercentComplete == 100))
                   .ForMember(m => m.DateCompleted, opt => opt.MapFrom(src => src.CompleteDate))
                   .ForMember(m => m.Popup, opt => opt.MapFrom(src => src.IsReminderSet))
                   .ForMember(m => m.BudgetHours, opt => opt.MapFrom(src => src.TotalWork.Value / 60d))
                   .AfterMap((src, dest) =>
                   {
                       // 08:00 is passed to IfNull as the fallback begin time; the end-time
                       // fallback is one hour after that.
                       var defaultTime = dest.BeginTime.IfNull(new DateTime(1970, 1, 1, 8, 0, 0, 0));
                       var defaultEndTime = dest.EndTime.IfNull(defaultTime.Value.AddHours(1));
                       var endDate = OMXUtility.CombineDateTime(dest.EndDate, defaultEndTime);

                       // EndDate and EndTime are replaced from the task only when CombineDateTime
                       // gives a value for the current end; an assignment without one is not given
                       // an end from the task's due date.
                       if (endDate != null)
                       {
                           if (src.DueDate.HasValue)
                           {
                               dest.EndDate = src.DueDate.Value.Date;
                               dest.EndTime = new DateTime(1899, 12, 30, src.DueDate.Value.Hour, src.DueDate.Value.Minute, src.DueDate.Value.Second);
                           }
                           else
                           {

                               dest.EndDate = null;
                               dest.EndTime = null;
                           }
                       }

                       // The begin is overwritten only when the task has a start date; otherwise
                       // the stored begin stays.
                       if (src.StartDate.HasValue)
                       {
                           dest.BeginDate = src.StartDate.Value.Date;
                           dest.BeginTime = new DateTime(1899, 12, 30, src.StartDate.Value.Hour, src.StartDate.Value.Minute, src.StartDate.Value.Second);
                       }

                       // The end is combined again because the block above may have changed or
                       // cleared EndDate and EndTime, and the reminder must be measured against
                       // the new end.
                       defaultEndTime = dest.EndTime.IfNull(defaultTime.Value.AddHours(1));
                       endDate = OMXUtility.CombineDateTime(dest.EndDate, defaultEndTime);
                       if (dest.Popup)
                       {
                           if (endDate != null)
                           {
                               // Project reminders are always stored in days. Convert.ToInt32
                               // rounds halves to even, so a gap of 1.5 days gives 2 and 2.5 days
                               // gives 2, and the sign is then dropped.
                               dest.ReminderUnit = 3;
                               dest.PopupReminderValue = Convert.ToInt32(endDate.Value.Subtract(src.ReminderDueBy).TotalDays);

                               if (dest.PopupReminderValue < 0)
                               {
                                   dest.PopupReminderValue *= -1;
                               }
                           }
                       }

                       // Body parsing runs last, so any value it extracts overrides the dates and
                       // reminder set above.
                       OMXUtility.ExtractProjectAssignmentDetailsFromEWSBody(src.BodyText, dest);
                   });
            #endregion
            #endregion
        }
    }
}
