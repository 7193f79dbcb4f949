using System;
using System.Collections.Generic;
using AutoMapper;
using Microsoft.Exchange.WebServices.Data;
using static AlroLor.Module.OMXUtility;

namespace AlroLor.Module.Mappings
{
    public partial class CoreMappings : Profile
    {
        /// <summary>A picture as the database row gives it as text (base 64, quoted as LINQ to SQL writes binary values).</summary>
        private static byte[] ConvertToByteArray(string image)
        {
            return Convert.FromBase64String(image.Trim('"'));
        }

        /// <summary>The database's ID of the state an Exchange address names by its abbreviation; 0 when none does.</summary>
        private static int GetStateIDFromCAbbrev(string stateAbbreviation)
        {
            return string.IsNullOrEmpty(stateAbbreviation) ? 0 : OMXUtility.TryGetStateByString(stateAbbreviation);
        }

        /// <summary>
        /// Days are added Sunday to Saturday; no flags gives an empty array.
        /// </summary>
        private DayOfTheWeek[] GetEWSWeekDays(DaysOfWeek weekDays)
        {
            List<DayOfTheWeek> days = new List<DayOfTheWeek>();
            if (weekDays.HasFlag(DaysOfWeek.Sunday))
            {
                days.Add(DayOfTheWeek.Sunday);
            }
            if (weekDays.HasFlag(DaysOfWeek.Monday))
            {
                days.Add(DayOfTheWeek.Monday);
            }
            if (weekDays.HasFlag(DaysOfWeek.Tuesday))
            {
                days.Add(DayOfTheWeek.Tuesday);
            }
            if (weekDays.HasFlag(DaysOfWeek.Wednesday))
            {
                days.Add(DayOfTheWeek.Wednesday);
            }
            if (weekDays.HasFlag(DaysOfWeek.Thursday))
            {
                days.Add(DayOfTheWeek.Thursday);
            }
            if (weekDays.HasFlag(DaysOfWeek.Friday))
            {
                days.Add(DayOfTheWeek.Friday);
            }
            if (weekDays.HasFlag(DaysOfWeek.Saturday))
            {
                days.Add(DayOfTheWeek.Saturday);
            }
            return days.ToArray();
        }

        /// <summary>
        /// A relative pattern takes one day only, so with several flags set the earliest from
        /// Sunday wins; no flag at all gives Saturday.
        /// </summary>
        private DayOfTheWeek GetEWSDayOfTheWeek(DaysOfWeek weekDays)
        {
            if (weekDays.HasFlag(DaysOfWeek.Sunday))
            {
                return DayOfTheWeek.Sunday;
            }
            if (weekDays.HasFlag(DaysOfWeek.Monday))
            {
                return DayOfTheWeek.Monday;
            }
            if (weekDays.HasFlag(DaysOfWeek.Tuesday))
            {
                return DayOfTheWeek.Tuesday;
            }
            if (weekDays.HasFlag(DaysOfWeek.Wednesday))
            {
                return DayOfTheWeek.Wednesday;
            }
            if (weekDays.HasFlag(DaysOfWeek.Thursday))
            {
                return DayOfTheWeek.Thursday;
            }
            if (weekDays.HasFlag(DaysOfWeek.Friday))
            {
                return DayOfTheWeek.Friday;
            }
            return DayOfTheWeek.Saturday;
        }

        /// <summary>
        /// A zero duration is treated as all-day: the start is cut to midnight and the end set
        /// 1440 minutes later.
        /// </summary>
        private static void SetEWSTimes(Appointment dest, DateTime start, int duration, bool isAllDay)
        {
            dest.IsAllDayEvent = isAllDay;
            if (isAllDay || duration == 0)
            {
                dest.Start = new DateTime(start.Year, start.Month, start.Day);
                dest.End = dest.Start.AddMinutes((Int32)TimeSpan.FromDays(1).TotalMinutes);
            }
            else
            {
                dest.Start = start.Relax();
                dest.End = dest.Start.AddMinutes(duration);
            }
        }

        /// <summary>The subject an Exchange appointment gets: "Company ~ title (status)".</summary>
        private static string GetEWSSubject(string displayAs, bool confirmed, bool cancelled, bool completed, string company)
        {
            var display = displayAs.IndexOf("~");
            // Only the text after the first "~" is kept, which drops any "company ~ "
            // prefix from an earlier sync so it is not added twice.
            var title = (display > -1) ? (displayAs.Length > display + 1) ? displayAs.Substring(display + 1).Trim() : displayAs.Trim() : displayAs.Trim();
            if (confirmed) title += String.Format(" {0}", "(confirmed)");
            if (cancelled) title += String.Format(" {0}", "(cancelled)");
            if (completed) title += String.Format(" {0}", "(completed)");
            // The company is placed in front as "Company ~ title", which the incoming maps split on the first "~".
            if (!String.IsNullOrWhiteSpace(company) && company.Trim().ToLower() != "(unspecified)") title = String.Format("{0} ~ {1}", company.Trim(), title.Trim());
            return title.Trim().NullIfEmpty();
        }

        /// <summary>What a database appointment shows of an Exchange subject: the text after the first "~" (the text before it names the contact), without its status.</summary>
        private static string GetOTDisplayAs(string subject)
        {
            var display = subject.IndexOf("~");
            var title = (display > -1) ? (subject.Length >= display + 1) ? subject.Substring(display + 1) : subject : subject;
            return OMXUtility.StripStatus(title).Trim();
        }
    }
}
