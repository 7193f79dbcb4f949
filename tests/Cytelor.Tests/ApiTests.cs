using System.Net;
using Xunit;

/// <summary>The worker's API (Nancy, on the relay): the header sign-in of staff and clients, and the client token.</summary>
[Collection("Cytelor")]
public class ApiTests
{
    private readonly CytelorSystem system;

    public ApiTests(CytelorSystem system)
    {
        this.system = system;
    }

    private HttpStatusCode Call(string method, string path, string role, string user, string body, out string answer)
    {
        var request = (HttpWebRequest)WebRequest.Create(system.ApiUrl + path);
        request.Method = method;
        request.Accept = "application/json";
        if (role != null)
        {
            request.Headers["Application-Role"] = role;
            request.Headers["Application-User"] = user;
            request.Headers["Application-Scope"] = "*";
        }
        if (body != null)
        {
            request.ContentType = "application/json";
            var bytes = System.Text.Encoding.UTF8.GetBytes(body);
            using (var stream = request.GetRequestStream()) stream.Write(bytes, 0, bytes.Length);
        }
        HttpWebResponse response;
        try { response = (HttpWebResponse)request.GetResponse(); }
        catch (WebException ex) when (ex.Response != null) { response = (HttpWebResponse)ex.Response; }
        using (response)
        using (var reader = new System.IO.StreamReader(response.GetResponseStream()))
        {
            answer = reader.ReadToEnd();
            return response.StatusCode;
        }
    }

    [Fact]
    public void Contacts_AnswerStaffAndTheirOwnClient_AndTheTokenNeedsTheClientsSecret()
    {
        string answer;
        Assert.True(HttpStatusCode.OK == Call("GET", "contacts", "staff", "1", null, out answer), answer);
        Assert.Contains("\"company_name\":\"Client Co\"", answer);
        Assert.Equal(HttpStatusCode.OK, Call("GET", "contacts", "client", "2", null, out answer));
        Assert.Contains("\"id\":1", answer);
        Assert.Equal(HttpStatusCode.Forbidden, Call("GET", "contacts", "client", "99", null, out answer));
        Assert.Equal(HttpStatusCode.Forbidden, Call("GET", "contacts", null, null, null, out answer));

        Assert.Equal(HttpStatusCode.OK, Call("POST", "auth/token", "staff", "1", "{\"contact_id\":1,\"secret\":\"123456789\"}", out answer));
        Assert.Contains("access_token", answer);
        Assert.Equal(HttpStatusCode.Unauthorized, Call("POST", "auth/token", "staff", "1", "{\"contact_id\":1,\"secret\":\"987654321\"}", out answer));
    }

    [Fact]
    public void ContactByPhrase_AnswersStaff_AndNotAClientOrACallerWithoutHeaders()
    {
        string answer;
        Assert.True(HttpStatusCode.OK == Call("GET", "contacts/phrase/carl@client.example", "staff", "1", null, out answer), answer);
        Assert.Contains("\"company_name\":\"Client Co\"", answer);
        Assert.Equal(HttpStatusCode.Forbidden, Call("GET", "contacts/phrase/carl@client.example", "client", "2", null, out answer));
        Assert.Equal(HttpStatusCode.Forbidden, Call("GET", "contacts/phrase/carl@client.example", null, null, null, out answer));
    }

    [Fact]
    public void Staff_ListsAStaffMemberWhoseAvailabilityHasNoEndDate()
    {
        system.Scalar("INSERT INTO StaffAvailability (EmployeeID, PatternStartDate, PatternEndDate) SELECT fldEmployeeID, @p0, NULL FROM tblEmployees WHERE fldPortalEmailAddress = @p1", new System.DateTime(2020, 1, 1), "ann@firm.example");
        string answer;
        Assert.True(HttpStatusCode.OK == Call("GET", "staff", "staff", "1", null, out answer), answer);
        Assert.Contains("\"name\":\"Ann Staff\"", answer);
    }

    [Fact]
    public void ContactUpdate_WithoutAFiscalYearEnd_IsQueuedWithoutOne()
    {
        string answer;
        Assert.True(HttpStatusCode.NoContent == Call("PUT", "contacts/1", "client", "2", "{\"id\":1,\"company_name\":\"Client Co Ltd\",\"print_as\":\"Client Co Ltd\",\"email\":\"carl@client.example\"}", out answer), answer);
        Assert.Equal("Client Co Ltd", system.Scalar("SELECT CompanyName FROM tblContactUpdateQueue WHERE ContactID = 1"));
        Assert.Equal(System.DBNull.Value, system.Scalar("SELECT FYEnding FROM tblContactUpdateQueue WHERE ContactID = 1"));
    }

    [Fact]
    public void ContactUpdate_WithAnEmptyFiscalYearEnd_IsQueued()
    {
        string answer;
        Assert.True(HttpStatusCode.NoContent == Call("PUT", "contacts/1", "client", "2", "{\"id\":1,\"company_name\":\"Client Co Ltd\",\"print_as\":\"Client Co Ltd\",\"email\":\"carl@client.example\",\"fiscal_year_end\":\"\"}", out answer), answer);
        Assert.Equal("Client Co Ltd", system.Scalar("SELECT CompanyName FROM tblContactUpdateQueue WHERE ContactID = 1"));
    }

    [Fact]
    public void UpcomingEvents_LeaveOutACancelledEventWithoutAnEnd()
    {
        system.Scalar("INSERT INTO tblSchedule (fldScheduleContactID, fldScheduleEmployeeID, fldScheduleBegin, fldDisplayAs, fldScheduleCancelled) VALUES (1, 1, @p0, 'Open review', 0)", System.DateTime.Now.AddMinutes(10));
        system.Scalar("INSERT INTO tblSchedule (fldScheduleContactID, fldScheduleEmployeeID, fldScheduleBegin, fldDisplayAs, fldScheduleCancelled) VALUES (1, 1, @p0, 'Cancelled open review', 1)", System.DateTime.Now.AddMinutes(10));
        string answer;
        Assert.True(HttpStatusCode.OK == Call("GET", "schedule/upcoming", "staff", "1", null, out answer), answer);
        Assert.Contains("\"subject\":\"Open review\"", answer);
        Assert.DoesNotContain("Cancelled open review", answer);
    }

    [Fact]
    public void ScheduleEvent_IsConfirmedByItsClientWithPatch_AndNotByAnother()
    {
        system.Execute("INSERT INTO tblSchedule (fldScheduleContactID, fldScheduleEmployeeID, fldScheduleBegin, fldScheduleEnd, fldDisplayAs) VALUES (1, 1, '2031-03-01 10:00:00', '2031-03-01 11:00:00', 'Patched review')");
        var id = (int)system.Scalar("SELECT max(fldScheduleID) FROM tblSchedule");
        var body = "{\"id\":" + id + ",\"start\":1930125600,\"duration\":60,\"subject\":\"Patched review\",\"confirmed\":true}";
        string answer;
        Assert.Equal(HttpStatusCode.Forbidden, Call("PATCH", "schedule/" + id, "client", "99", body, out answer));
        Assert.Equal(false, system.Scalar("SELECT fldScheduleConfirmed FROM tblSchedule WHERE fldScheduleID = @p0", id));
        Assert.True(HttpStatusCode.NoContent == Call("PATCH", "schedule/" + id, "client", "2", body, out answer), answer);
        Assert.Equal(true, system.Scalar("SELECT fldScheduleConfirmed FROM tblSchedule WHERE fldScheduleID = @p0", id));
    }
}
