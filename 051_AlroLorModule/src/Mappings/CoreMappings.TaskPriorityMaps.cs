/*
 * Part of an AutoMapper profile that registers maps between data-layer task records (calls,
 * to-dos, project assignments), the module's task and contact models, and Exchange Web Services
 * tasks and contacts. The private helpers do the value conversions the maps need: a numeric
 * priority becomes a Priority, a Priority becomes an EWS Importance and back, a reminder offset is
 * subtracted from a due date, contact text is pulled out with regular expressions, and a contact
 * photo is re-encoded as PNG bytes. The Configure methods register maps whose lambdas call these
 * helpers, so the helpers run once per mapped object, not when the maps are registered.
 */
using AutoMapper;
using Microsoft.Exchange.WebServices.Data;
using AlroLor.Module.Models;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Text.RegularExpressions;
using static OMXUtility;
using Appointment = Microsoft.Exchange.WebServices.Data.Appointment;
using Contact = Microsoft.Exchange.WebServices.Data.Contact;
using DateTime = System.DateTime;
using FileAttachment = Microsoft.Exchange.WebServices.Data.FileAttachment;

namespace AlroLor.Module.Mappings
{
    public partial class CoreMappings : Profile
    {
        /// <summary>
        /// Returns the requested group of the first match, or an empty string; a match that fails
        /// gives an empty Value for its groups, and any exception (for example a null input) is
        /// also turned into an empty string.
        /// </summary>
        private string RegexSearch(string input, string pattern, int groupIndex)
        {
            try
            {
                return Regex.Match(input, pattern).Groups[groupIndex].Value;
            }
            catch
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Gets the contact's photo as PNG bytes, or null when the contact has no photo, the temp
        /// directory cannot be created, or any step throws.
        /// </summary>
        private byte[] GetExchangeContactPicture(Contact ewsContact)
        {
            byte[] result = null;
            try
            {
                // Each photo attachment's content is loaded before GetContactPictureAttachment is
                // asked for the picture.
                foreach (Attachment attachment in ewsContact.Attachments)
                {
                    if ((attachment as FileAttachment)?.IsContactPhoto == true)
                    {
                        attachment.Load();
                    }
                }

                FileAttachment picture = ewsContact.GetContactPictureAttachment();
                if (picture != null)
                {
                    // Create the directory if it does not exist yet
                    if (CreateDirectory(tempContactPicturePath) == null)
                    {
                        // A null result from CreateDirectory is treated as failure, so no picture
                        // is returned.
                        return result;
                    }

                    // Download the attachment to a temporary path
                    string tempPath = $@"{tempContactPicturePath}{Guid.NewGuid().ToString("N")}";
                    // The attachment is written to a uniquely named file; the GUID in "N" format
                    // is 32 hex digits with no hyphens, joined to the directory string without
                    // adding a separator.
                    picture.Load(tempPath);
                    FileInfo pictureFile = new FileInfo(tempPath);
                    // Image.FromFile keeps the file locked until the image is disposed, so the
                    // delete below must come after this using block ends.
                    using (Image image = Image.FromFile(pictureFile.FullName))
                    using (MemoryStream ms = new MemoryStream())
                    {
                        // Re-encoding to PNG gives one byte format whatever format the attachment
                        // was stored in.
                        image.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
                        result = ms.ToArray();
                        ms.Close();
                    }
                    pictureFile.Delete();
                }
            }
            catch (Exception)
            {
                // Any failure, including a failed load or an unreadable image, yields null rather
                // than a partial array.
                result = null;
            }
            return result;
        }

        /// <summary>
        /// Maps 1..5 to Urgent, Important, Normal, BelowNormal and FYI; anything else, such as 0 or
        /// 6, falls back to Normal.
        /// </summary>
        private Priority ConvertIntToPriority(int priorityValue)
        {
            switch (priorityValue)
            {
                case 1:
                    return Priority.Urgent;
                case 2:
                    return Priority.Important;
                case 3:
                    return Priority.Normal;
                case 4:
                    return Priority.BelowNormal;
                case 5:
                    return Priority.FYI;
                default:
                    return Priority.Normal;
            }
        }

        /// <summary>
        /// Collapses five priorities into three importances: the top two become High and the bottom
        /// two become Low.
        /// </summary>
        private Importance ConvertPriorityToImportance(Priority priority)
        {
            switch (priority)
            {
                case Priority.Urgent:
                    return Importance.High;
                case Priority.Important:
                    return Importance.High;
                case Priority.Normal:
                    return Importance.Normal;
                case Priority.BelowNormal:
                    return Importance.Low;
                case Priority.FYI:
                    return Importance.Low;
                default:
                    return Importance.Normal;
            }
        }

        /// <summary>
        /// This is not the inverse of the conversion above: Important goes to High and comes back
        /// as Urgent, and FYI goes to Low and comes back as BelowNormal.
        /// </summary>
        private Priority ConvertImportanceToPrioriy(Importance importance)
        {
            switch (importance)
            {
                case Importance.High:
                    return Priority.Urgent;
                case Importance.Normal:
                    return Priority.Normal;
                case Importance.Low:
                    return Priority.BelowNormal;
                default:
                    return Priority.Normal;
            }
        }

        /// <summary>
        /// Subtracts reminderValue units from the date: 1 is minutes, 2 hours, 3 days, 4 weeks
        /// (seven days each) and 5 months. For example, a 10:00 date with unit 2 and value 3 gives
        /// 07:00 the same day.
        /// </summary>
        private DateTime GetReminderDate(DateTime reminderDate, int reminderUnit, int reminderValue)
        {
            DateTime result = reminderDate;
            switch (reminderUnit)
            {
                case 1:
                    result = result.AddMinutes(reminderValue * -1);
                    break;
                case 2:
                    result = result.AddHours(reminderValue * -1);
                    break;
                case 3:
                    result = result.AddDays(reminderValue * -1);
                    break;
                case 4:
                    result = result.AddDays(reminderValue * -7);
                    break;
                case 5:
                    result = result.AddMonths(reminderValue * -1);
                    break;
            }
            return result;
        }

        /// <summary>
        /// LinqLayer --> TaskModel
        /// </summary>
        private void ConfigureTaskToTaskModel()
        {
            // LinqLayer.Calls > CallModel
            CreateMap<LinqLayer.Calls, CallModel>()
                .ForMember(o => o.Priority, opt => opt.MapFrom(src => ConvertIntToPriority(src.Priority)));

            // LinqLayer.ToDo > ToDoModel
            CreateMap<LinqLayer.ToDo, ToDoModel>()
                .ForMember(o => o.Priority, opt => opt.MapFrom(src => ConvertIntToPriority(src.Priority)));

            // LinqLayer.ProjectAssignment > ProjectAssignmentModel
            CreateMap<LinqLayer.ProjectAssignment, ProjectAssignmentModel>()
                .ForMember(o => o.Priority, opt => opt.MapFrom(src => ConvertIntToPriority(src.Priority)));
        }

        /// <summary>
        /// TaskModel --> EWS
        /// </summary>
        private void ConfigureTaskModelToTask()
        {
            // CallModel > EWS.Task
            CreateMap<CallModel, Task>()
                .ForMember(o => o.Importance, opt => opt.MapFrom(src => ConvertPriorityToImportance(src.Priority)));

            // ToDoModel > EWS.Task
            CreateMap<ToDoModel, Task>()
                .ForMember(o => o.Importance, opt => opt.MapFrom(src => ConvertPriorityToImportance(src.Priority)));

            // ProjectAssignmentModel --> EWS.Task
            CreateMap<ProjectAssignmentModel, Task>()
                .ForMember(o => o.Importance, opt => opt.MapFrom(src => ConvertPriorityToImportance(src.Priority)))
                .AfterMap((src, dest) =>
                {
                    // Work around for expecting a value of DateTime not null (1970,1,1,8:00) and null (blank)
                    DateTime? beginTime = src.BeginTime.IfNull(new DateTime(1970, 1, 1, 8, 0, 0, 0));
                    // Begin date and time are combined; a missing time defaults to 8:00 through
                    // IfNull.
                    DateTime? beginDate = OMXUtility.CombineDateTime(src.BeginDate, beginTime);
                    dest.StartDate = beginDate;

                    // Work around for expecting a value of DateTime not null (1970,1,1,9:00) and null (blank)
                    DateTime? endTime = src.EndTime.IfNull(new DateTime(1970, 1, 1, 9, 0, 0, 0));
                    DateTime? endDate = OMXUtility.CombineDateTime(src.EndDate, endTime);
                    // With no end date, the due date falls back to the start date.
                    dest.DueDate = endDate ?? beginDate;

                    // The source value is multiplied by 60, so 2 becomes 120; zero or negative
                    // values keep whatever ActualWork already held.
                    dest.ActualWork = src.TimeActual > 0 ? (int?)src.TimeActual * 60 : dest.ActualWork;
                    // Same rule for TotalWork: a positive estimate of 3 becomes 180, and otherwise
                    // the existing value is kept.
                    dest.TotalWork = src.TimeEstimate > 0 ? (int?)src.TimeEstimate * 60 : dest.TotalWork;

                    if (src.Popup)
                    {
                        // The reminder is counted back from the end date only; with no end date
                        // there is no offset.
                        DateTime? reminderDate = endDate == null ? (DateTime?)null : GetReminderDate(endDate.Value, src.PopupUnit, src.PopupReminderValue);
                        // Without an end date, the reminder is set to the begin date.
                        dest.ReminderDueBy = reminderDate ?? endDate ?? (beginDate).Value;
                    }

                    // The status is always overwritten from Completed, so an in-progress state on
                    // the EWS side becomes NotStarted with 0 percent.
                    if (src.Completed)
                    {
                        dest.CompleteDate = src.CompletedDate;
                        dest.Status = TaskStatus.Completed;
                        dest.PercentComplete = 100;
                    }
                    else
                    {
                        dest.Status = TaskStatus.NotStarted;
                        dest.PercentComplete = 0;
                    }

                    // Only text after the first '~' is kept, which drops an earlier company
                    // prefix. For example, "Old Co ~ Review plan" becomes "Review plan"; a subject
                    // ending in '~' is kept whole.
                    int substringIndex = src.Subject.IndexOf('~');
                    string subject = (substringIndex > -1 && src.Subject.Length > substringIndex + 1) ? src.Subject.Substring(substringIndex + 1).Trim() : src.Subject.Trim();
                    // The company is prefixed unless it reads "(unspecified)", ignoring case and
                    // surrounding spaces. For example, "Acme" with "Review plan" gives "Acme ~
                    // Review plan".
                    if (src.ContactCompanyName.Trim().ToLower() != "(unspecified)")
                    {
                        subject = $"{src.ContactCompanyName.Trim()} ~ {subject.Trim()}";
                    }
                    // The final subject is, for example, "ASSIGN: Acme ~ Review plan".
                    dest.Subject = string.Format("ASSIGN: {0}", subject).Trim();

                    // Stores the assignment's OTLinkID on the EWS task under the extended property
                    // defined in OMXUtility.
                    dest.SetExtendedProperty(OMXUtility.extendedPropertyOTLinkID, src.OTLinkID);
                });
        }

        /// <summary>
        /// EWS --> TaskModel
        /// </summary>
        private void ConfigureEWSTaskToTaskModel()
        {
            // EWSTaskModel > CallModel
            CreateMap<EWSTaskModel, CallModel>()
                .ForMember(o => o.Priority, opt => opt.MapFrom(src => ConvertImportanceToPrioriy(src.Importance)));

            // EWSTaskModel > ToDoModel
            CreateMap<EWSTaskModel, ToDoModel>()
                .ForMember(o => o.Priority, opt => opt.MapFrom(src => ConvertImportanceToPrioriy(src.Importance)));

            // EWSTaskModel > ProjectAssignmentModel
            CreateMap<EWSTaskModel, ProjectAssignmentModel>()
                .ForMember(o => o.Priority, opt => opt.MapFrom(src => ConvertImportanceToPrioriy(src.Importance)));
        }

        /// <summary>
        /// EWS <--> Models
        /// </summary>
        private void ConfigureEWSCoreToModel()
        {
            // Appointment > RecurrenceModel
            CreateMap<Appointment, RecurrenceModel>();

            // Contact > EWSContactModel
            CreateMap<Contact, EWSContactModel>()
                .ForMember(o => o.Picture, opt => opt.ResolveUsing(src => GetExchangeContactPicture(src)));

            // EWSContactModel > ContactModel
            CreateMap<EWSContactModel, ContactModel>()
                .ForMember(o => o.MiddleName, opt => opt.ResolveUsing(src => RegexSearch(src.MiddleName, @"[a-zA-Z]", 0)))
                .ForMember(o => o.AltStreetAddress, opt => opt.ResolveUsing(src => RegexSearch(src.Street, @"(.+)", 1)))
                .ForMember(o => o.AltStreetAddress2, opt => opt.ResolveUsing(src => RegexSearch(src.Street, @".+\n(.+)", 1)))
                .ForMember(o => o.AltPhone, opt => opt.ResolveUsing(src => RegexSearch(src.BusinessPhone, @"(?:\+[0-9]+ )?(?:[0-9]{3}(?:-|\.| )|\([0-9]{3}\) ?)?[0-9]{3}(?:-|\.)[0-9]{4}", 0)))
                .ForMember(o => o.AltPhoneExtension, opt => opt.ResolveUsing(src => RegexSearch(src.BusinessPhone, @",,,,([0-9]+)", 1)))
                .ForMember(o => o.HomeStreetAddress, opt => opt.ResolveUsing(src => RegexSearch(src.Street, @"(.+)", 1)))
                .ForMember(o => o.HomeStreetAddress2, opt => opt.ResolveUsing(src => RegexSearch(src.Street, @".+\n(.+)", 1)))
                .ForMember(o => o.HomePhone, opt => opt.ResolveUsing(src => RegexSearch(src.BusinessPhone, @"(?:\+[0-9]+ )?(?:[0-9]{3}(?:-|\.| )|\([0-9]{3}\) ?)?[0-9]{3}(?:-|\.)[0-9]{4}", 0)))
                .ForMember(o => o.HomePhoneExtension, opt => opt.ResolveUsing(src => RegexSearch(src.BusinessPhone, @",,,,([0-9]+)", 1)))
                .ForMember(o => o.BusinessStreetAddress, opt => opt.ResolveUsing(src => RegexSearch(src.Street, @"(.+)", 1)))
                .ForMember(o => o.BusinessStreetAddress2, opt => opt.ResolveUsing(src => RegexSearch(src.Street, @".+\n(.+)", 1)))
                .ForMember(o => o.BusinessPhone, opt => opt.ResolveUsing(src => RegexSearch(src.BusinessPhone, @"(?:\+[0-9]+ )?(?:[0-9]{3}(?:-|\.| )|\([0-9]{3}\) ?)?[0-9]{3}(?:-|\.)[0-9]{4}", 0)))
                .ForMember(o => o.BusinessPhoneExtension, opt => opt.ResolveUsing(src => RegexSearch(src.BusinessPhone, @",,,,([0-9]+)", 1)));
        }
    }
}
