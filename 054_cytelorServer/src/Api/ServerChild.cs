/*
 * Two Nancy modules serve staff scheduling and billing data. The blockouts handler turns a
 * Unix-seconds window into an interval and inverts the employee's availability occurrences over
 * it. It also gathers non-cancelled timed and all-day schedule rows, widens the all-day rows to
 * whole days, converts them, merges them with the inverted availability, and maps the result to
 * resources filtered by the request query. The billing handler checks staff authorization, binds
 * the request and reads a rate from the cache. Each handler opens a unit of work with BeginWork
 * and disposes it when it returns.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Nancy;
using Nancy.ModelBinding;
using NodaTime;
using cytelor.Business;
using cytelor.Data;
using cytelor.ObjectMapping;
using cytelor.Server.Business;
using cytelor.Server.Infrastructure;
using cytelor.Server.Model;

namespace cytelor.Server.Api
{
    public class BlockoutsModule : NancyModule
    {
        private readonly INancyUtility util;
        private readonly IMappingService mapper;
        private readonly IBlockoutHandler blockoutHandler;
        private readonly IAvailabilityHandler availabilityHandler;

        public BlockoutsModule(INancyUtility util, IMappingService mapper
            , IBlockoutHandler blockoutHandler, IAvailabilityHandler availabilityHandler)
        {
            this.util = util;
            this.mapper = mapper;
            this.blockoutHandler = blockoutHandler;
            this.availabilityHandler = availabilityHandler;

            // The id segment is constrained to an integer, while start and end come from the query
            // string and are passed as the int epoch seconds GetBlockouts expects.
            Get["/staff/{id:int}/blockouts"] = c => GetBlockouts(c.id, Request.Query.start, Request.Query.end);       
        }

        public object GetBlockouts(int employeeID, int startEpoch, int endEpoch )
        {
            using (var context = this.util.BeginWork(this.Context))
            {
                // Both bounds are read as whole seconds since the Unix epoch, so millisecond
                // values would land far outside the intended window.
                var start = Instant.FromUnixTimeSeconds(startEpoch);
                var end = Instant.FromUnixTimeSeconds(endEpoch);

                // Get the blockout times as calculated from the availability templates.
                var availability = context.Db.GetAvailability(employeeID);
                var availabilities = availabilityHandler.GetOccurrences(availability, new Interval(start, end));
                // The occurrences and their inversion are computed over the same start to end
                // interval, so both cover one window.
                var blockouts = blockoutHandler.Invert(availabilities, new Interval(start, end));

                // The schedule queries compare DateTime columns, so the window is turned into
                // DateTime bounds before the queries are built.
                var localStart = start.ToLocalTime();
                var localEnd = end.ToLocalTime();


                // These contact IDs are used only by the directly linked query to exclude
                // schedules whose contact is in this list.
                var contacts = context.Contacts.Select(contact => contact.ContactID).ToList();

                // Schedules already represent a resolved list of reoccurring times (i.e. no recurrence logic needed)
                var events = GetEvents(employeeID, context, localStart, localEnd, contacts);
                // Cancelled rows are dropped in memory after the query has run, not in the
                // database.
                events = events.Where(appointment => !appointment.Cancelled).ToList();

                var allDayEvents = GetAllDayEvents(employeeID, context, localStart, localEnd, contacts);
                allDayEvents = allDayEvents.Where(appointment => !appointment.Cancelled).ToList();

                // All-day rows are mutated and appended into events, so this must run before
                // Convert. GetEvents has no all-day filter, so an all-day row can appear in both
                // lists.
                CombineEvents(events, allDayEvents);
                var appointments = blockoutHandler.Convert(events);

                // Availability-derived blockouts and appointment blockouts are combined into one
                // sequence before mapping.
                var merged = blockoutHandler.Merge(new []{blockouts, appointments});

                // The mapped resources are exposed as IQueryable so the request's query options
                // can be applied to them.
                var resource = context.Query.Apply(merged.Select(blockout => mapper.Map<BlockoutResource>(blockout)).AsQueryable());
                return resource;
            }
        }

        /// <summary>
        /// Each all-day row is stretched to cover whole calendar days. A row from 10:30 on day D to
        /// 14:00 on day E becomes D 00:00:00 to E 23:59:59. The new values are built without a
        /// DateTimeKind, so they are Unspecified.
        /// </summary>
        private static void CombineEvents(IList<ISchedule> events, IList<ISchedule> allDayEvents)
        {
            foreach (var allDayEvent in allDayEvents)
            {
                allDayEvent.ScheduleBegin = new DateTime(
                    allDayEvent.ScheduleBegin.Year, allDayEvent.ScheduleBegin.Month, allDayEvent.ScheduleBegin.Day,
                    0, 0, 0);
                allDayEvent.ScheduleEnd = new DateTime(
                    allDayEvent.ScheduleEnd.Year, allDayEvent.ScheduleEnd.Month, allDayEvent.ScheduleEnd.Day,
                    23, 59, 59);

                events.Add(allDayEvent);
            }
        }

        private static IList<ISchedule> GetAllDayEvents(int employeeID, IBusinessContext context, DateTime localStart,
            DateTime localEnd, System.Collections.Generic.List<int> contacts)
        {
            // A row overlaps the window if it begins inside it, ends inside it, or begins before
            // it and ends after it. For a window of 09:00 to 17:00, a row from 08:00 to 10:00
            // matches by its end and one from 07:00 to 18:00 matches by spanning. Union removes
            // rows found by both queries, and only the direct query applies the contact exclusion.
            return context.Db.GetScheduleEvents(db =>
                {
                    // Q1: Get all-day events with employee being linked directly.
                    var q1 = db.tblSchedules.Where(x => x.fldScheduleAllDay == true && 
                                                        x.fldScheduleEmployeeID == employeeID && (
                                                        (x.fldScheduleBegin >= localStart && x.fldScheduleBegin <= localEnd) ||
                                                        (x.fldScheduleEnd >= localStart && x.fldScheduleEnd <= localEnd) ||
                                                        (x.fldScheduleBegin < localStart && x.fldScheduleEnd > localEnd)) &&
                                                        !contacts.Contains(x.fldScheduleContactID));

                    // Q2: Get all-day events with employee being assigned in schedule multiple.
                    var q2 =
                    (from x in db.tblSchedules
                        join m in db.tblScheduleMultipleStaffs on x.fldScheduleMultipleID equals m.fldScheduleMultipleID
                        where m.fldStaffID == employeeID && x.fldScheduleAllDay == true && (
                            (x.fldScheduleBegin >= localStart && x.fldScheduleBegin <= localEnd) ||
                            (x.fldScheduleEnd >= localStart && x.fldScheduleEnd <= localEnd) ||
                            (x.fldScheduleBegin < localStart && x.fldScheduleEnd > localEnd))
                        select x);

                    return q1.Union(q2);
                }
            );
        }

        /// <summary>
        /// Uses the same overlap test, direct and multi-staff queries, and Union as
        /// GetAllDayEvents, but without the all-day filter.
        /// </summary>
        private static IList<ISchedule> GetEvents(int employeeID, IBusinessContext context, DateTime localStart, DateTime localEnd,
            System.Collections.Generic.List<int> contacts)
        {
            return context.Db.GetScheduleEvents(db =>
                {
                    // Q1: Get all events with employee being linked directly.
                    var q1 = db.tblSchedules.Where(x => x.fldScheduleEmployeeID == employeeID && (
                                                        (x.fldScheduleBegin >= localStart && x.fldScheduleBegin <= localEnd) ||
                                                        (x.fldScheduleEnd >= localStart && x.fldScheduleEnd <= localEnd) ||
                                                        (x.fldScheduleBegin < localStart && x.fldScheduleEnd > localEnd)) &&
                                                        !contacts.Contains(x.fldScheduleContactID));

                    // Q2: Get all events with employee being assigned in schedule multiple.
                    var q2 =
                    (from x in db.tblSchedules
                        join m in db.tblScheduleMultipleStaffs on x.fldScheduleMultipleID equals m.fldScheduleMultipleID
                        where m.fldStaffID == employeeID && (
                            (x.fldScheduleBegin >= localStart && x.fldScheduleBegin <= localEnd) ||
                            (x.fldScheduleEnd >= localStart && x.fldScheduleEnd <= localEnd) ||
                            (x.fldScheduleBegin < localStart && x.fldScheduleEnd > localEnd))
                        select x);

                    return q1.Union(q2);
                }
            );
        }
    }

    public class BillingRatesModule : NancyModule
    {
        private readonly INancyUtility util;
        private readonly IDbCache cache;

        public BillingRatesModule(INancyUtility util, IDbCache cache)
        {
            this.util = util;
            this.cache = cache;

            Get["/billing_rate"] = _ => GetBillingRate();
        }

        public object GetBillingRate()
        {
            using (var c = this.util.BeginWork(this.Context))
            {
                // Authorization is checked before binding, so unauthorized callers get 403 without
                // their request being read.
                if (!c.IsAuthorizedStaff) return HttpStatusCode.Forbidden;

                var request = this.Bind<GetBillingRateRequest>();

                // An employee_id of zero or less falls back to the current user's employee ID. The
                // other IDs are passed through as bound.
                var result = this.cache.GetBillingRate(workCodeID: request.work_code_id, employeeID: (request.employee_id > 0 ? request.employee_id : c.Employee.EmployeeID)
                                                        , contactID: request.contact_id, projectID: request.project_id);
                // The rate is wrapped in an object with a single rate property and
                // content-negotiated.
                return this.Negotiate.WithModel(new {rate = result});
            }
        }
    }
}
