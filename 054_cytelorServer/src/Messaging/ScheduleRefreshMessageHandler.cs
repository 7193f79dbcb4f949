/*
 * Reacts to ScheduleChanged network messages about a single event by syncing the matching portal
 * schedule request. Handle loads the event. An existing event linked to a portal request goes to
 * UpdateRequest, an existing unlinked one is announced on the hub, and a missing one goes to
 * DeleteRequest. DeleteRequest deletes, cancels or unlinks the portal request, or announces the
 * deletion when no request exists. GetRequest serves both paths by fetching the first portal
 * request whose schedule_id matches.
 */
using System.Collections;
using cytelor.Data;
using otpnet;
using cytelor.Http;
using cytelor.Server.Network;
using cytelor.Business;
using PortalService.ServiceModel;
using System;
using NodaTime;
using System.Linq;
using LinqLayer;
using System.Data.Linq;

namespace cytelor.Server.Messaging
{
    public class ScheduleRefreshMessageHandler : INetworkMessageHandler
    {
        private readonly IDbService db;
        private readonly IScheduleHandler scheduleHandler;
        private readonly IHubService hub;
        private readonly IHttpClient http;
        private readonly INetworkService net;

        public ScheduleRefreshMessageHandler(IDbService db, IScheduleHandler scheduleHandler, IHubService hub, IHttpClient http, INetworkService net)
        {
            this.db = db;
            this.scheduleHandler = scheduleHandler;
            this.hub = hub;
            this.http = http;
            this.net = net;
        }

        public bool Handle(Message message)
        {
            if (message.Type == (int)Client.Notifications.ScheduleChanged)
            {
                var msg = message.GetData<Hashtable>();
               
                // Only RefreshEvent actions with TypeID 3 are handled. TypeID and EventID must be
                // boxed ints, or the casts throw.
                if (msg.ContainsKey("Action") && msg["Action"] as string == "RefreshEvent" && (int)msg["TypeID"] == 3)
                {
                    using (var ctx = db.BeginWork())
                    {
                        int id = (int)msg["EventID"];

                        // An EventID of -1 is rejected before any lookup.
                        if (id == -1) { return false; }
                        var e = ctx.GetScheduleEvent(id);
                        if (e != null)
                        {
                            if (e.PortalRequestID > 0)
                                UpdateRequest(e, ctx);
                            else
                                hub.Publish("onScheduleChange", new { ScheduleID = e.ScheduleID });
                        }
                        else
                        {
                            DeleteRequest(id);
                        }
                        // Every handled event returns true, whether it was updated, published or
                        // deleted.
                        return true;
                    }
                }
            }
            return false;
        }

        private ScheduleRequestResponse GetRequest(int scheduleID)
        {
            return http.Get(new GetScheduleRequestsRequest(), new ODataQuery<ScheduleRequestResponse>()
                .Where(x => x.schedule_id == scheduleID))
                .FirstOrDefault();
        }

        /// <summary>
        /// Here db is the open unit of work from Handle, not the service field, so SaveChanges
        /// commits the event loaded there.
        /// </summary>
        private void UpdateRequest(ISchedule schedule, IDbContext db)
        {
            var req = GetRequest(schedule.ScheduleID);
            if (req != null)
            {
                // A change is detected when the local start differs from the request's Unix start
                // seconds, or when the whole-minute length differs from its duration. For example,
                // 10:00 to 10:45 gives 45, so a request with duration 60 counts as changed.
                if (schedule.ScheduleBegin != Instant.FromUnixTimeSeconds(req.start).ToLocalTime() ||
                    (int)(schedule.ScheduleEnd - schedule.ScheduleBegin).TotalMinutes != req.duration)
                {
                    // A changed time clears the confirmed, rejected and cancelled flags and marks
                    // the request as client-originated, then saves and refreshes the schedule.
                    schedule.Confirmed = false;
                    schedule.Rejected = false;
                    schedule.Cancelled = false;
                    schedule.PortalRequestOrigin = (int)ScheduleRequestOrigin.Client;
                    db.SaveChanges();
                    net.Global.RefreshSchedule(schedule.ScheduleID);
                }
                // The schedule handler is told about the request whether or not the time changed.
                scheduleHandler.UpdateRequest(schedule);
            }
            else
            {
                // When the portal no longer has a request for this schedule, the local link is
                // cleared.
                schedule.PortalRequestID = 0;
                db.SaveChanges();
            }
        }

        private void DeleteRequest(int scheduleID)
        {
            var req = GetRequest(scheduleID);
            if (req != null)
            {
                // Client-originated requests are deleted only while they are unconfirmed;
                // confirmed ones are left as they are.
                if (req.origin == (int)ScheduleRequestOrigin.Client)
                {
                    if (!req.confirmed)
                        http.Delete(new DeleteScheduleRequestRequest() { id = req.id });
                }
                else
                {
                    // Other requests are kept and unlinked by setting schedule_id to 0. They are
                    // also marked cancelled unless already cancelled, in which case only the link
                    // is cleared.
                    if (req.confirmed)
                    {
                        http.Patch(new UpdateScheduleRequestRequest() { id = req.id, cancelled = true, schedule_id = 0 });
                    }
                    else
                    {
                        if (!req.cancelled)
                        {
                            http.Patch(new UpdateScheduleRequestRequest() { id = req.id, cancelled = true, schedule_id = 0 });
                        }
                        else
                            http.Patch(new UpdateScheduleRequestRequest() { id = req.id, schedule_id = 0 });
                    }

                }
            }
            else
                hub.Publish("onScheduleChange", new { ScheduleID = scheduleID, Deleted = true });
        }
    }
}
