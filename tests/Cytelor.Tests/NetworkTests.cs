using System;
using System.Linq;
using cytelor;
using cytelor.Common.Network;
using cytelor.Data;
using otpnet;
using WebServices;
using Xunit;

/// <summary>The worker on the company's otpnet network: the desktop's signals relayed to the portal's hub, and the job queue's workers.</summary>
[Collection("Cytelor")]
public class NetworkTests
{
    private readonly CytelorSystem system;

    public NetworkTests(CytelorSystem system)
    {
        this.system = system;
    }

    [Fact]
    public void DesktopSignal_ReachesTheHub_AndAJobIsLeasedToAWorkerThatFinishesIt()
    {
        // As the desktop program: on the company's network, it signals a change of availability (a first connection that
        // fails is retried after 0.25, 0.5, 1, 2 ... 16 s: on a loaded machine the join can take longer than 30 s).
        PortalConfig.PortalEndpointFunc = () => system.Web.BaseUrl;
        var room = new Room("CytelorWorkerRoom");
        try
        {
            Assert.True(Network.Join(Domain.From(LinqLayer.Utility.GetSQLConnectionString()), "practice", 1).Wait(TimeSpan.FromSeconds(90)));
            // The worker joins the network on its own after it starts; a signal sent before it is there reaches no one.
            system.WaitFor(() => Network.GeneralRoom.GetClients().Any(x => x.Application == "cytelor"), "the worker on the company's network");
            PortalManager.Instance.NotifyAvailabilityChanged(1);
            system.WaitFor(() => system.Firm.All("hub_published").Any(x => Json.Get(x, "topic") == "onAvailabilityChange"), "the signal on the hub");

            // An event of a portal request changed on the desktop: the request on the portal follows it.
            var request = system.Firm.Add("schedule_requests", Json.Object(Json.Num("user_id", 2), Json.Num("start", 1893456000), Json.Num("duration", 30),
                Json.Str("subject", "Old subject"), Json.Num("origin", 1), Json.Bool("confirmed", true)));
            var requestID = int.Parse(Json.Get(request, "id"));
            system.Scalar("INSERT INTO tblSchedule (fldScheduleContactID, fldScheduleEmployeeID, fldScheduleBegin, fldScheduleEnd, fldDisplayAs, PortalRequestID, PortalRequestOrigin) " +
                "VALUES (1, 1, '2030-01-01 10:00:00', '2030-01-01 11:00:00', 'Moved review', @p0, 1)", requestID);
            var scheduleID = (int)system.Scalar("SELECT max(fldScheduleID) FROM tblSchedule");
            system.Firm.Update("schedule_requests", requestID, Json.Object(Json.Num("schedule_id", scheduleID)));
            Network.GeneralRoom.Post((int)Client.Notifications.ScheduleChanged,
                new System.Collections.Hashtable { { "Action", "RefreshEvent" }, { "TypeID", 3 }, { "EventID", scheduleID } }, new Scope().Target("cytelor"));
            system.WaitFor(() => Json.Get(system.Firm.Get("schedule_requests", requestID), "subject") == "Moved review", "the portal's request to follow the event");
            Assert.Equal("60", Json.Get(system.Firm.Get("schedule_requests", requestID), "duration"));

            // As a workstation worker: it takes the company's jobs and reports each one done.
            room.MessageReceived += message =>
            {
                if (message.Type == (int)CytelorMessageType.RequestWorker)
                    room.Post((int)CytelorMessageType.WorkerAccepted, new Worker { ApplicableScopes = JobScope.ContactManagerLevel }, new Scope().To(message.Sender.ID));
                else if (message.Type == (int)CytelorMessageType.JobSent)
                {
                    var job = message.GetData<Job>();
                    job.JobStatus = JobStatus.Completed;
                    room.Post((int)CytelorMessageType.JobResultSent, job, new Scope().To(message.Sender.ID));
                }
            };
            Assert.True(room.Join().Wait(TimeSpan.FromSeconds(30)));
            system.Queue("/job_request/", "{\"JobType\":\"questionnaire_import\",\"parameters\":{\"questionnaire_id\":\"3\"}}");
            system.WaitFor(() => system.Output.Contains("Succeeded") && system.Output.Contains("Removed from queue"), "the job to be done", 90);
        }
        finally
        {
            // Left as the desktop leaves them: a room still joined keeps the discovery listener open.
            if (room.Joined) room.Leave();
            Network.Leave();
        }
    }
}
