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
        Assert.Equal(id, system.Scalar("SELECT PortalRequestID FROM tblSchedule WHERE fldScheduleID = @p0", scheduleID));
        Assert.Equal("Tax review", system.Scalar("SELECT fldDisplayAs FROM tblSchedule WHERE fldScheduleID = @p0", scheduleID));

        system.Queue("/schedule_request/confirmed", "{\"id\":" + id + "}");
        system.WaitFor(() => Equals(system.Scalar("SELECT fldScheduleConfirmed FROM tblSchedule WHERE fldScheduleID = @p0", scheduleID), true), "the event to be confirmed");

        system.Queue("/schedule_request/cancelled", "{\"id\":" + id + "}");
        system.WaitFor(() => Equals(system.Scalar("SELECT fldScheduleCancelled FROM tblSchedule WHERE fldScheduleID = @p0", scheduleID), true), "the event to be cancelled");
    }

    [Fact]
    public void EmailRequest_SendsTheTemplatesMailThroughThePortal_AndApxToggleSetsTheCompanyFlag()
    {
        // Other tests' events send mails too: this one is the next after those already sent.
        var sent = system.Firm.All("emails").Count();
        system.Queue("/email_request/", "{\"template_type\":\"NewClient\",\"reference_id\":1,\"reference_object\":\"contact_id\",\"parameters\":{}}");
        system.WaitFor(() => system.Firm.All("emails").Count() > sent, "the e-mail to reach the portal");
        var body = Convert.FromBase64String(Json.Get(system.Firm.All("emails").Skip(sent).First(), "body"));
        var mail = (OTEmailRequest)new BinaryFormatter().Deserialize(new MemoryStream(body));
        Assert.Equal("Your client portal account", mail.Subject);
        Assert.Equal("office@sample-company.example", mail.From.EmailAddress);

        system.Queue("/apx_toggle", "{\"apx_enabled\":true}");
        system.WaitFor(() => Equals(system.Scalar("SELECT fldAPXPortalEnabled FROM tblMyCompanyInfo2 WHERE fldCompanyID = 0"), true), "the APX flag");
    }

    [Fact]
    public void AMessageAndAFileOfTheSameID_EachReachTheEmployeesDesktop()
    {
        // Ann (employee 1, portal user 1) has both pop-ups on; her desktop is on the company's network.
        system.Execute("INSERT INTO tblNotification (NotificationID, EmployeeID, IsAimiEnabled) VALUES ('Portal.UnreadMessage', 1, 1)",
            "INSERT INTO tblNotification (NotificationID, EmployeeID, IsAimiEnabled) VALUES ('Portal.NewFile', 1, 1)");
        var popups = new System.Collections.Generic.List<string>();
        var room = new otpnet.Room("AimiRoom");
        room.MessageReceived += m => { lock (popups) popups.Add(string.Join(" | ", m.GetData<System.Collections.Hashtable>().Values.Cast<object>())); };
        try
        {
            Assert.True(otpnet.Network.Join(otpnet.Domain.From(LinqLayer.Utility.GetSQLConnectionString()), "aimi", 1).Wait(TimeSpan.FromSeconds(90)));
            Assert.True(room.Join().Wait(TimeSpan.FromSeconds(30)));
            system.Queue("/unread_message/", "{\"id\":7,\"message\":\"Please call me.\",\"sent_to_id\":1,\"sent_from_id\":2,\"reference_object\":\"message\",\"reference_id\":0}");
            system.Queue("/new_file_upload/", "{\"id\":7,\"sent_to_id\":1,\"sent_from_id\":2,\"name\":\"w2.pdf\"}");
            system.WaitFor(() => { lock (popups) return popups.Any(x => x.Contains("Please call me.")) && popups.Any(x => x.Contains("w2.pdf")); }, "both pop-ups", 90);
        }
        finally
        {
            if (room.Joined) room.Leave();
            otpnet.Network.Leave();
        }
    }

    [Fact]
    public void ApxUserIdAndPortalPayment_FindTheContactByItsPortalUser_AndBookThePaymentOnItsInvoice()
    {
        system.Queue("/apx_user_id/created", "{\"payer_id\":\"P-77\",\"user_id\":2}");
        system.WaitFor(() => Equals(system.Scalar("SELECT fldAPXPayerID FROM tblContacts WHERE fldContactID = 1"), "P-77"), "the contact's APX payer id");

        // The client's invoice is 9001 on the portal; user 2 pays 50 of it there.
        system.Execute("UPDATE tblInvoice SET fldPortalID = 9001 WHERE fldContactID = 1");
        var payment = system.Firm.Add("payments", Json.Object(Json.Num("invoice_id", 9001), Json.Num("user_id", 2), Json.Num("amount", 50),
            Json.Str("source", "APX"), Json.Num("created_at", 1797300000),
            Json.Array("applications", new[] { Json.Object(Json.Num("Id", 31), Json.Num("InvoiceId", 9001), Json.Num("Amount", 50)) })));
        system.Queue("/sync_portal_payment/", "{\"id\":" + Json.Get(payment, "id") + "}");
        system.WaitFor(() => system.Scalar("SELECT fldPIAmount FROM tblPaymentInvoice WHERE PortalID = 31") != null, "the payment to be booked");
        Assert.Equal(50m, system.Scalar("SELECT fldPIAmount FROM tblPaymentInvoice WHERE PortalID = 31"));
        Assert.Equal(0, system.Scalar("SELECT COUNT(*) FROM tblPortalPaymentConflicts"));
    }
}
