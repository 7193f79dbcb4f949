/*
 * Exposes HTTP endpoints that let an authorized staff member list, create, update and delete their
 * own time cards. Each handler opens a unit of work with util.BeginWork, rejects non-staff with
 * 403, and scopes every database query to the signed-in employee's ID. Lists are mapped to
 * TimeCardResource and then passed through the request's query options. Writes bind a
 * TimeCardResource body, copy it onto a new or existing card, save, and then notify other clients
 * through the network service.
 */
using System.Linq;
using Nancy;
using Nancy.Responses.Negotiation;
using NodaTime;
using cytelor.Data;
using cytelor.ObjectMapping;
using cytelor.Server.Infrastructure;
using cytelor.Server.Model;
using cytelor.Server.Network;

namespace cytelor.Server.Api
{
    public class TimeCardsModule : NancyModule
    {
        readonly INancyUtility util;
        readonly IMappingService mapper;
        /// <summary>
        /// Obtained from util for this module in the constructor and used to bind and validate
        /// request bodies.
        /// </summary>
        readonly IModelHandler model;
        readonly INetworkService net;

        public TimeCardsModule(INancyUtility util, IMappingService mapper, INetworkService net)
        {
            this.util = util;
            this.mapper = mapper;
            this.net = net;

            model = util.GetModelHandler(this);
            
            // GET
            Get["/time_cards"] = _ =>
                GetTimeCards(Request.Query.date.HasValue ? (int?)Request.Query.date : null);

            // month_time_cards?start=1322298000&end=1322384400
            Get["/month_time_cards"] = _ =>
                GetTimeCards(Request.Query.start, Request.Query.end);

            // PUT
            Put["/week_time_cards/{id:int}"] = c =>
                SaveWeekTimeCard(c.id);

            // PUT
            Put["/time_cards/{id:int}"] = c =>
                SaveTimeCard(c.id);

            // POST
            Post["/week_time_cards"] = _ =>
                SaveWeekTimeCard();

            // POST
            Post["/time_cards"] = _ =>
                SaveTimeCard();

            // Only the week route accepts DELETE, and it removes any time card the caller owns by
            // ID.
            Delete["/week_time_cards/{id:int}"] = c =>
                DeleteTimeCard(c.id);
        }

        public object GetTimeCards(int? date)
        {
            using(var context = util.BeginWork(Context))
            {
                if(!context.IsAuthorizedStaff)
                    return HttpStatusCode.Forbidden;

                // A null date returns every card for the employee, while a value is read as Unix
                // seconds and handed to the date-filtered overload.
                var timecards = (date == null)
                    ? context.Db.GetTimeCards(context.Employee.EmployeeID)
                    : context.Db.GetTimeCards(context.Employee.EmployeeID, Instant.FromUnixTimeSeconds(date.Value));

                // The resources are materialized into a list before AsQueryable, so the query
                // options in Apply run in memory over the mapped resources rather than against the
                // database.
                var timecardResources = timecards
                    .Select(x => mapper.Map<TimeCardResource>(x))
                    .ToList().AsQueryable();

                return context.Query.Apply(timecardResources);
            }
        }

        public object GetTimeCards(int start, int end)
        {
            using(var context = util.BeginWork(Context))
            {
                if(!context.IsAuthorizedStaff)
                    return HttpStatusCode.Forbidden;

                // Both bounds are converted to local calendar dates and compared inclusively, so
                // cards dated on the start day and on the end day are both returned.
                var timecards = context.Db.GetTimeCards(query => query.tblTimeCards.Where(x => 
                    x.fldTimeCardEmployeeID == context.Employee.EmployeeID &&
                    x.fldTimeCardDate >= Instant.FromUnixTimeSeconds(start).ToLocalTime().Date &&
                    x.fldTimeCardDate <= Instant.FromUnixTimeSeconds(end).ToLocalTime().Date));

                var timecardResources = timecards
                    .Select(x => mapper.Map<TimeCardResource>(x))
                    .ToList().AsQueryable();

                return context.Query.Apply(timecardResources);
            }
        }

        public object SaveTimeCard(int id = 0)
        {
            // This sentinel is compared against both start and end to detect a request that
            // carries hours but no clock times.
            const long EmptyTime = -2209132800;

            using(var context = util.BeginWork(Context))
            {
                if(!context.IsAuthorizedStaff)
                    return HttpStatusCode.Forbidden;

                var state = model.Bind<TimeCardResource>();
                if(!state.IsValid)
                    return model.BadRequest(state);

                ITimeCard timecard;

                // An id of 0 comes from the POST route and creates a card; any other id updates an
                // existing card.
                if(id == 0)
                {
                    timecard = context.Db.CreateTimeCard();
                }
                else
                {
                    // The lookup also matches the employee, so an ID that belongs to another
                    // employee gives 404, the same as an ID that does not exist.
                    timecard = context.Db.GetTimeCards(x => x.tblTimeCards
                        .Where(y => y.fldTimeCardID == id &&
                            y.fldTimeCardEmployeeID == context.Employee.EmployeeID))
                        .FirstOrDefault();

                    if(timecard == null)
                        return HttpStatusCode.NotFound;
                }

                timecard.TimeCardDate = Instant.FromUnixTimeSeconds(state.Model.date).ToLocalTime().Date;
                timecard.EmployeeID = context.Employee.EmployeeID;
                timecard.ContactID = state.Model.contact_id;
                timecard.WorkCodeID = state.Model.work_code_id;
                timecard.ProjectID = state.Model.project_id;

                // When start and end differ, hours are derived from the clock times. For example,
                // start 1000 and end 4600 are 3600 seconds apart, giving TotalTime 1.0, and
                // BillableTime is also 1.0 when is_billable is set, otherwise 0.0.
                if(state.Model.start != state.Model.end)
                {
                    timecard.StartTime = Instant.FromUnixTimeSeconds(state.Model.start).ToLocalTime();
                    timecard.EndTime = Instant.FromUnixTimeSeconds(state.Model.end).ToLocalTime();
                    timecard.TotalTime = (timecard.EndTime.Value - timecard.StartTime.Value).TotalHours;
                    timecard.BillableTime = (state.Model.is_billable ? timecard.TotalTime : 0.0);
                }
                else if(state.Model.start == EmptyTime && state.Model.end == EmptyTime)
                {
                    timecard.TotalTime = state.Model.hours;
                    timecard.BillableTime = state.Model.billable_hours;
                }
                else
                {
                    // This branch handles start equal to end at any other value: both times are
                    // stored as that same instant, and hours are taken from the request.
                    timecard.StartTime = Instant.FromUnixTimeSeconds(state.Model.start).ToLocalTime();
                    timecard.EndTime = Instant.FromUnixTimeSeconds(state.Model.end).ToLocalTime();
                    timecard.TotalTime = state.Model.hours;
                    timecard.BillableTime = state.Model.billable_hours;
                }

                timecard.BillableRate = state.Model.billable_rate;
                timecard.Note = state.Model.notes;
                timecard.Billable = state.Model.is_billable;

                context.Db.SaveChanges();
                // The refresh runs only after SaveChanges, so the card has its ID even on create.
                net.Global.RefreshTimeCard(timecard.TimeCardID);

                // The new or existing ID is always returned, even for an update.
                return Negotiate.WithModel(new {
                    id = timecard.TimeCardID
                });
            }
        }

        public object SaveWeekTimeCard(int id = 0)
        {
            using(var context = util.BeginWork(Context))
            {
                if(!context.IsAuthorizedStaff)
                    return HttpStatusCode.Forbidden;

                var state = model.Bind<TimeCardResource>();
                if(!state.IsValid)
                    return model.BadRequest(state);

                ITimeCard timecard;

                if(id == 0)
                {
                    timecard = context.Db.CreateTimeCard();
                }
                else
                {
                    timecard = context.Db.GetTimeCards(x => x.tblTimeCards
                        .Where(y => y.fldTimeCardID == id &&
                            y.fldTimeCardEmployeeID == context.Employee.EmployeeID))
                        .FirstOrDefault();

                    if(timecard == null)
                        return HttpStatusCode.NotFound;
                }

                timecard.TimeCardDate = Instant.FromUnixTimeSeconds(state.Model.date).ToLocalTime().Date;
                timecard.ContactID = state.Model.contact_id;
                timecard.WorkCodeID = state.Model.work_code_id;
                timecard.ProjectID = state.Model.project_id;
                timecard.EmployeeID = context.Employee.EmployeeID;
                // Unlike SaveTimeCard, the week form ignores start and end and always takes hours
                // from the request.
                timecard.TotalTime = state.Model.hours;

                // When is_billable is false, BillableTime is not assigned, so an existing card
                // keeps its previous value.
                if(state.Model.is_billable)
                    timecard.BillableTime = state.Model.hours;
                
                timecard.BillableRate = state.Model.billable_rate;
                timecard.Billable = state.Model.is_billable;

                context.Db.SaveChanges();
                net.Global.RefreshTimeCard(timecard.TimeCardID);

                // Updates reply with 204 and no body; only creates return the new ID.
                if(id != 0)
                    return HttpStatusCode.NoContent;

                return Negotiate.WithModel(new {
                    id = timecard.TimeCardID
                });
            }
        }

        public object DeleteTimeCard(int id)
        {
            using(var context = util.BeginWork(Context))
            {
                if(!context.IsAuthorizedStaff)
                    return HttpStatusCode.Forbidden;

                // The request body must still bind as a valid TimeCardResource, or the delete is
                // rejected with 400 before any lookup.
                var state = model.Bind<TimeCardResource>();
                if(!state.IsValid)
                    return model.BadRequest(state);

                var timecard = context.Db.GetTimeCards(x => x.tblTimeCards
                    .Where(y => y.fldTimeCardID == id &&
                        y.fldTimeCardEmployeeID == context.Employee.EmployeeID))
                    .FirstOrDefault();

                if(timecard == null)
                    return HttpStatusCode.NotFound;

                context.Db.Delete(timecard);
                // The time sheet as a whole is refreshed here, not a single card.
                net.Global.RefreshTimeSheet();

                return HttpStatusCode.NoContent;
            }
        }
    }
}
