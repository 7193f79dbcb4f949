using System;
using System.IO;
using System.Linq;
using System.Runtime.Serialization.Formatters.Binary;
using PortalService.ServiceModel;
using WebServices;
using Xunit;

/// <summary>The portal's queue events, each handled by the worker against the company database and the portal.</summary>
[Collection("Cytelor")]
public class QueueTests
{
    private readonly CytelorSystem system;

    public QueueTests(CytelorSystem system)
    {
        this.system = system;
    }

    [Fact]
    public void ScheduleRequests_CreateConfirmAndCancelTheEvent_AndLinkItOnThePortal()
    {
        var request = system.Firm.Add("schedule_requests", Json.Object(Json.Num("user_id", 2), Json.Num("employee_id", 1), Json.Num("contact_id", 1),
            Json.Num("start", 1893456000), Json.Num("duration", 45), Json.Str("subject", "Tax review"), Json.Num("origin", 2)));
        var id = int.Parse(Json.Get(request, "id"));

        system.Queue("/schedule_request/created", "{\"id\":" + id + "}");
        system.WaitFor(() => Json.Get(system.Firm.Get("schedule_requests", id), "schedule_id") != null, "the portal's request to get the event");
        var scheduleID = int.Parse(Json.Get(system.Firm.Get("schedule_requests", id), "schedule_id"));
        Assert.Equal(id, system.Scalar("SELECT PortalRequestID FROM tblSchedule WHERE fldScheduleID = " + scheduleID));
        Assert.Equal("Tax review", system.Scalar("SELECT fldDisplayAs FROM tblSchedule WHERE fldScheduleID = " + scheduleID));

        system.Queue("/schedule_request/confirmed", "{\"id\":" + id + "}");
        system.WaitFor(() => Equals(system.Scalar("SELECT fldScheduleConfirmed FROM tblSchedule WHERE fldScheduleID = " + scheduleID), true), "the event to be confirmed");

        system.Queue("/schedule_request/cancelled", "{\"id\":" + id + "}");
        system.WaitFor(() => Equals(system.Scalar("SELECT fldScheduleCancelled FROM tblSchedule WHERE fldScheduleID = " + scheduleID), true), "the event to be cancelled");
    }

    [Fact]
    public void EmailRequest_SendsTheTemplatesMailThroughThePortal_AndApxToggleSetsTheCompanyFlag()
    {
        system.Queue("/email_request/", "{\"template_type\":\"NewClient\",\"reference_id\":1,\"reference_object\":\"contact_id\",\"parameters\":{}}");
        system.WaitFor(() => system.Firm.All("emails").Any(), "the e-mail to reach the portal");
        var body = Convert.FromBase64String(Json.Get(system.Firm.All("emails").First(), "body"));
        var mail = (OTEmailRequest)new BinaryFormatter().Deserialize(new MemoryStream(body));
        Assert.Equal("Your client portal account", mail.Subject);
        Assert.Equal("office@sample-company.example", mail.From.EmailAddress);

        system.Queue("/apx_toggle", "{\"apx_enabled\":true}");
        system.WaitFor(() => Equals(system.Scalar("SELECT fldAPXPortalEnabled FROM tblMyCompanyInfo2 WHERE fldCompanyID = 0"), true), "the APX flag");
    }
}
