using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using Newtonsoft.Json.Linq;
using ReportsGenerator;
using Xunit;

/// <summary>048's routes as 020 serves them over its relay, one test a job.</summary>
[Collection("OTAPI")]
public class OtapiTests
{
    private const string Created = "2024-03-01T10:00:00", Modified = "2024-03-02T10:00:00";
    private readonly OtapiHost host;

    public OtapiTests(OtapiHost host)
    {
        this.host = host;
    }

    [Fact]
    public void SignsInValidatesAndRefreshesTheToken()
    {
        var wrong = new JObject { ["EmailAddress"] = OtapiHost.Email, ["Password"] = "wrong", ["AccountNumber"] = "A-1" };
        Assert.Equal(HttpStatusCode.Unauthorized, host.Call("POST", "authenticate", null, wrong).Status);
        host.Sql("INSERT INTO tblEmployees (fldCompanyID, fldEmailAddress, fldPassword, fldMobileEnabled, fldCurrentEmployee) VALUES (0, 'desk@sample-company.example', 'pw', 0, 1)");
        var desktopOnly = new JObject { ["EmailAddress"] = "desk@sample-company.example", ["Password"] = "pw", ["AccountNumber"] = "A-1" };
        Assert.Equal(HttpStatusCode.Unauthorized, host.Call("POST", "authenticate", null, desktopOnly).Status);

        var token = host.Login();
        var key = host.Call("GET", "authenticate/validate_token", token);
        Assert.Equal(HttpStatusCode.OK, key.Status);
        Assert.True(Guid.TryParse(key.Body.Trim('"'), out _));

        var refreshed = (string)JObject.Parse(host.Call("GET", "authenticate/refresh_token", token).Body)["Token"];
        Assert.Equal(HttpStatusCode.OK, host.Call("GET", "employees", refreshed).Status);
        Assert.Equal(HttpStatusCode.Unauthorized, host.Call("GET", "employees", token).Status);   // the refresh's new key replaced it
    }

    [Fact]
    public void TheTokenCarriesNeitherThePasswordNorTheKeyItIsSignedWith()
    {
        var token = host.Login();
        var part = token.Split('.')[1].Replace('-', '+').Replace('_', '/');
        var payload = Encoding.UTF8.GetString(Convert.FromBase64String(part.PadRight(part.Length + (4 - part.Length % 4) % 4, '=')));
        var key = host.Sql("SELECT fldTokenKey FROM tblEmployees WHERE fldEmailAddress = @p0", OtapiHost.Email).ToString();
        Assert.Contains(OtapiHost.Email, payload);
        Assert.DoesNotContain(OtapiHost.Password, payload);
        Assert.DoesNotContain(key, payload, StringComparison.OrdinalIgnoreCase);
        var employees = host.Call("GET", "employees", token).Body;   // nor does the employee list
        Assert.Contains(OtapiHost.Email, employees);
        Assert.DoesNotContain("\"" + OtapiHost.Password + "\"", employees);
        Assert.DoesNotContain(key, employees, StringComparison.OrdinalIgnoreCase);
    }

    [Fact]
    public void RequestsWithoutOrWithABadTokenAreRefused()
    {
        var token = host.Login();
        var forged = token.Substring(0, token.LastIndexOf('.') + 1) + "Zm9yZ2Vk";
        Assert.Equal(HttpStatusCode.Unauthorized, host.Call("GET", "contacts").Status);
        Assert.Equal(HttpStatusCode.Unauthorized, host.Call("GET", "contacts", "no.such.token").Status);
        Assert.Equal(HttpStatusCode.Unauthorized, host.Call("GET", "contacts", forged).Status);
    }

    [Fact]
    public void PingAnswersWithoutAToken()
    {
        Assert.Equal(HttpStatusCode.OK, host.Call("GET", "active").Status);
    }

    [Fact]
    public void ContactsAreAddedEditedAndListedWithAFilterTitlesAndImages()
    {
        host.Sql("INSERT INTO valTblTitles (fldTitle) VALUES ('Dr')");
        var token = host.Login();
        var image = Convert.ToBase64String(new byte[] { 1, 2, 3 });
        var id = NewContact(token, "Filter Co", image);
        var edit = new JObject { ["FileAs"] = "Filter Co", ["FirstName"] = "Anne", ["ContactImage"] = image, ["CreatedDate"] = Created, ["ModifiedDate"] = Modified };
        Assert.Equal(HttpStatusCode.OK, host.Call("PUT", "contacts/" + id, token, new JObject { ["ContactExtId"] = id, ["Contact"] = edit }).Status);

        host.Sql("INSERT INTO valTblEntityTypes (fldEntityType) VALUES ('Estate'); UPDATE tblContacts SET fldEntityTypeID = SCOPE_IDENTITY() WHERE fldCompanyName = 'Filter Co'");

        var listed = JArray.Parse(host.Call("GET", "contacts?$filter=fldCompanyName eq 'Filter Co'", token).Body).Single();
        Assert.Equal(id, (string)listed["ExternalIdentifier"]);
        Assert.Equal("Anne", (string)listed["FirstName"]);
        Assert.Equal("Estate", (string)listed["EntityType"]);
        Assert.Contains(JArray.Parse(host.Call("GET", "contacts/titles", token).Body), t => (string)t["Description"] == "Dr");
        var images = JArray.Parse(host.Call("GET", "contacts/images", token).Body);
        Assert.Equal(image, (string)images.Single(x => (string)x["ExternalIdentifier"] == id)["ContactImage"]);
    }

    [Fact]
    public void AContactSentBackAsListedWithItsAlternatesIsUpdated()
    {
        var token = host.Login();
        var id = NewContact(token, "Round Co");
        host.Call("POST", "alternates", token, new JObject { ["AltContact"] = new JObject { ["ContactExtId"] = id, ["FirstName"] = "Al", ["CreatedDate"] = Created } });
        var contact = JArray.Parse(host.Call("GET", "contacts?$filter=fldCompanyName eq 'Round Co'", token).Body).Single();
        Assert.Single(contact["AltContacts"]);
        contact["Email"] = "office@round.example";
        var before = DateTime.Now.AddSeconds(-1);
        Assert.Equal(HttpStatusCode.OK, host.Call("PUT", "contacts/" + id, token, new JObject { ["ContactExtId"] = id, ["Contact"] = contact }).Status);
        Assert.Equal("office@round.example", host.Sql("SELECT fldEmailAddress FROM tblContacts WHERE fldCompanyName = @p0", "Round Co"));
        Assert.True((DateTime)host.Sql("SELECT fldModifiedDate FROM tblContacts WHERE fldCompanyName = @p0", "Round Co") >= before);   // a change for AlroLor's sync
    }

    [Theory]
    [InlineData("alternates", "AltContact", "AltContactExtId")]
    [InlineData("dependents", "Dependent", "DependentExtId")]
    public void AlternatesAndDependentsAreAddedEditedListedAndDeleted(string route, string member, string idMember)
    {
        var token = host.Login();
        var contact = NewContact(token, route + " Co");
        JObject Person(string name) => new JObject { ["ContactExtId"] = contact, ["FirstName"] = name, ["CreatedDate"] = Created, ["ModifiedDate"] = Modified };

        var added = JObject.Parse(host.Call("POST", route, token, new JObject { [member] = Person("Bob") }).Body);
        var id = (string)added["ExternalIdentifier"];
        Assert.Equal(contact, (string)added["ContactExtId"]);
        Assert.Equal(HttpStatusCode.OK, host.Call("PUT", route + "/" + id, token, new JObject { [idMember] = id, [member] = Person("Rob") }).Status);
        Assert.Equal("Rob", (string)List(token, route).Single(x => (string)x["ExternalIdentifier"] == id)["FirstName"]);

        Assert.Equal(HttpStatusCode.NoContent, host.Call("DELETE", route + "/" + id, token).Status);
        Assert.DoesNotContain(List(token, route), x => (string)x["ExternalIdentifier"] == id);
    }

    [Theory]
    [InlineData("alternates", "AltContact", "tblAltContacts")]
    [InlineData("dependents", "Dependent", "tblFamilyInfo")]
    public void AlternatesAndDependentsMadeInTheDesktopProgramHaveTheirOwnIdentifier(string route, string member, string table)
    {
        // as the desktop program adds them: no external identifier given
        var contact = Convert.ToInt32(host.Sql("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldCompanyName) VALUES (0, 1, 'Desk Co'); SELECT CONVERT(int, SCOPE_IDENTITY())"));
        host.Sql($"INSERT INTO {table} (fldContactID, fldFirstName) VALUES (@p0, @p1)", contact, route + " desk");
        var token = host.Login();
        var listed = List(token, route).Single(x => (string)x["FirstName"] == route + " desk");
        var id = (string)listed["ExternalIdentifier"];
        Assert.NotEqual(Guid.Empty, Guid.Parse(id));
        listed["ModifiedDate"] = Modified;
        Assert.Equal(HttpStatusCode.OK, host.Call("PUT", route + "/" + id, token, new JObject { [member + "ExtId"] = id, [member] = listed }).Status);
    }

    [Theory]
    [InlineData("appointments", "Appointment", "AppointmentId", "Subject", "{BeginDateTime:'2024-03-07T10:00:00',EndDateTime:'2024-03-07T11:00:00'}")]
    [InlineData("calls", "Call", "CallId", "Subject", "{DueDate:'2024-03-07T10:00:00'}")]
    [InlineData("notes", "Note", "NoteId", "Subject", "{Date:'2024-03-07T10:00:00'}")]
    [InlineData("todos", "ToDo", "ToDoId", "Subject", "{DueDate:'2024-03-07T10:00:00'}")]
    [InlineData("timecards", "TimeCard", "TimeCardId", "Note", "{BeginDateTime:'2024-03-07T10:00:00Z',EndDateTime:'2024-03-07T11:00:00Z'}")]
    public void ActivitiesAreAddedEditedListedAndDeleted(string route, string member, string idMember, string text, string times)
    {
        var token = host.Login();
        var contact = NewContact(token, route + " Co");
        JObject Activity(string value)
        {
            var model = JObject.Parse(times);
            model["ContactExtId"] = contact;
            model["EmployeeId"] = 1;
            model[text] = value;
            model["CreatedDate"] = Created;
            model["ModifiedDate"] = Modified;
            return model;
        }

        var added = JObject.Parse(host.Call("POST", route, token, new JObject { [member] = Activity("first") }).Body);
        var id = (int)added["Id"];
        Assert.Equal(contact, (string)added["ContactExtId"]);
        Assert.Equal(HttpStatusCode.OK, host.Call("PUT", route + "/" + id, token, new JObject { [idMember] = id, [member] = Activity("second") }).Status);
        Assert.Equal("second", (string)List(token, route).Single(x => (int)x["Id"] == id)[text]);

        Assert.Equal(HttpStatusCode.NoContent, host.Call("DELETE", route + "/" + id, token).Status);
        Assert.DoesNotContain(List(token, route), x => (int)x["Id"] == id);
    }

    [Fact]
    public void AnAppointmentsStaffAreItsStaffGroup()
    {
        var token = host.Login();
        var contact = NewContact(token, "Group Co");
        // shared as the desktop program does: a staff group in tblScheduleMultipleStaff
        var shared = Convert.ToInt32(host.Sql("INSERT INTO tblScheduleMultipleStaff (fldScheduleMultipleID, fldStaffID) VALUES (900, 1); INSERT INTO tblScheduleMultipleStaff (fldScheduleMultipleID, fldStaffID) VALUES (900, 2); " +
            "INSERT INTO tblSchedule (fldScheduleContactID, fldScheduleEmployeeID, fldScheduleBegin, fldScheduleEnd, fldScheduleMultipleID) SELECT fldContactID, 1, '2024-03-08 10:00', '2024-03-08 11:00', 900 FROM tblContacts WHERE fldCompanyName = 'Group Co'; SELECT CONVERT(int, SCOPE_IDENTITY())"));
        var listed = List(token, "appointments").Single(x => (int)x["Id"] == shared);
        Assert.Equal(new[] { 1, 2 }, listed["AssociatedEmployeeIds"].Select(x => (int)x).OrderBy(x => x));
        Assert.True((bool)listed["IsMultiAppointment"]);

        var posted = new JObject { ["ContactExtId"] = contact, ["EmployeeId"] = 1, ["AssociatedEmployeeIds"] = new JArray(3), ["IsMultiAppointment"] = true, ["BeginDateTime"] = "2024-03-09T10:00:00", ["EndDateTime"] = "2024-03-09T11:00:00", ["CreatedDate"] = Created };
        var id = (int)JObject.Parse(host.Call("POST", "appointments", token, new JObject { ["Appointment"] = posted }).Body)["Id"];
        // where 051's calendar sync and 054 look for the appointment's staff
        Assert.Equal(3, Convert.ToInt32(host.Sql("SELECT m.fldStaffID FROM tblSchedule s JOIN tblScheduleMultipleStaff m ON m.fldScheduleMultipleID = s.fldScheduleMultipleID WHERE s.fldScheduleID = @p0", id)));

        // an update refused for its missing ModifiedDate leaves the group as it was
        posted["AssociatedEmployeeIds"] = new JArray(1, 2);
        Assert.Equal(HttpStatusCode.BadRequest, host.Call("PUT", "appointments/" + id, token, new JObject { ["AppointmentId"] = id, ["Appointment"] = posted }).Status);
        Assert.Equal(new[] { 3 }, List(token, "appointments").Single(x => (int)x["Id"] == id)["AssociatedEmployeeIds"].Select(x => (int)x));
    }

    [Theory]
    [InlineData("calls", "Call", "tblCalls", "fldCall", "INSERT INTO tblCalls (fldContactID, fldCallDate, fldCallTime, fldCallProjectID, fldFor) VALUES (@p0, '2024-03-07', '1899-12-30 14:35', 3, 1)")]
    [InlineData("todos", "ToDo", "tblToDos", "fldToDo", "INSERT INTO tblToDos (fldToDoContactID, fldToDoDate, fldToDoTime, fldToDoProjectID, fldToDoEmployeeID) VALUES (@p0, '2024-03-07', '1899-12-30 14:35', 3, 1)")]
    public void CallsAndToDosKeepTheirTimeAndProject(string route, string member, string table, string column, string insert)
    {
        var contact = Convert.ToInt32(host.Sql("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldCompanyName) VALUES (0, 1, 'Time Co'); SELECT CONVERT(int, SCOPE_IDENTITY())"));
        var id = Convert.ToInt32(host.Sql(insert + "; SELECT CONVERT(int, SCOPE_IDENTITY())", contact));
        var token = host.Login();
        var listed = List(token, route).Single(x => (int)x["Id"] == id);
        Assert.Equal(new DateTime(2024, 3, 7, 14, 35, 0), (DateTime)listed["DueDate"]);
        Assert.Equal(3, (int)listed["ProjectId"]);

        listed["DueDate"] = "2024-03-07T15:45:00";
        listed["ProjectId"] = 2;
        listed["ModifiedDate"] = Modified;
        Assert.Equal(HttpStatusCode.OK, host.Call("PUT", route + "/" + id, token, new JObject { [member + "Id"] = id, [member] = listed }).Status);
        Assert.Equal(new TimeSpan(15, 45, 0), ((DateTime)host.Sql($"SELECT {column}Time FROM {table} WHERE {column}ID = @p0", id)).TimeOfDay);
        Assert.Equal(new DateTime(2024, 3, 7), (DateTime)host.Sql($"SELECT {column}Date FROM {table} WHERE {column}ID = @p0", id));   // the date alone, as the reports print it
        Assert.Equal(2, Convert.ToInt32(host.Sql($"SELECT {column}ProjectID FROM {table} WHERE {column}ID = @p0", id)));
    }

    [Fact]
    public void ACallsPopupReminderIsKeptAtItsValueAndUnitBeforeTheCall()
    {
        var token = host.Login();
        var call = new JObject { ["ContactExtId"] = NewContact(token, "Remind Co"), ["EmployeeId"] = 1, ["DueDate"] = "2024-03-07T10:20:00", ["PopUpReminder"] = true, ["PopUpReminderValue"] = 1, ["PopUpReminderUnitType"] = 2, ["CreatedDate"] = Created };
        var id = (int)JObject.Parse(host.Call("POST", "calls", token, new JObject { ["Call"] = call }).Body)["Id"];
        // where the desktop program and 051's task sync read the reminder
        DateTime Remind() => (DateTime)host.Sql("SELECT fldRemind FROM tblCalls WHERE fldCallID = @p0", id);
        Assert.Equal(new DateTime(2024, 3, 7, 9, 20, 0), Remind());

        call["DueDate"] = "2024-03-29T16:05:00";
        call["PopUpReminderValue"] = 2;
        call["PopUpReminderUnitType"] = 3;
        call["ModifiedDate"] = Modified;
        Assert.Equal(HttpStatusCode.OK, host.Call("PUT", "calls/" + id, token, new JObject { ["CallId"] = id, ["Call"] = call }).Status);
        Assert.Equal(new DateTime(2024, 3, 27, 16, 5, 0), Remind());
    }

    [Theory]
    [InlineData("calls", "Call", "PriorityType", "SELECT fldPriority FROM tblCalls WHERE fldCallID = @p0")]
    [InlineData("todos", "ToDo", "Priority", "SELECT fldToDoPriority FROM tblToDos WHERE fldToDoID = @p0")]
    public void CallsAndToDosSentWithoutAPriorityAreStoredWithoutOne(string route, string member, string priority, string select)
    {
        var token = host.Login();
        var item = new JObject { ["ContactExtId"] = NewContact(token, route + " Priority Co"), ["EmployeeId"] = 1, ["DueDate"] = "2024-03-07T10:20:00", ["CreatedDate"] = Created };
        var id = (int)JObject.Parse(host.Call("POST", route, token, new JObject { [member] = item }).Body)["Id"];
        // no priority, as the desktop program's rows without one (051 gives those Normal importance, 0 would be High)
        Assert.Equal(DBNull.Value, host.Sql(select, id));
        Assert.Equal(0, (int)List(token, route).Single(x => (int)x["Id"] == id)[priority]);

        item[priority] = 5;
        item["ModifiedDate"] = Modified;
        Assert.Equal(HttpStatusCode.OK, host.Call("PUT", route + "/" + id, token, new JObject { [member + "Id"] = id, [member] = item }).Status);
        Assert.Equal(5, Convert.ToInt32(host.Sql(select, id)));
    }

    [Fact]
    public void TimeCardsWithoutStartAndEndTimesAreListedFromTheirDate()
    {
        // as the desktop program enters hours only
        var contact = Convert.ToInt32(host.Sql("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldCompanyName) VALUES (0, 1, 'Hours Co'); SELECT CONVERT(int, SCOPE_IDENTITY())"));
        var card = Convert.ToInt32(host.Sql("INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardDate, fldTimeCardTotalTime) VALUES (@p0, '2024-03-05', 2.5); SELECT CONVERT(int, SCOPE_IDENTITY())", contact));
        var listed = List(host.Login(), "timecards").Single(x => (int)x["Id"] == card);
        Assert.Equal(new DateTime(2024, 3, 5).ToUniversalTime(), (DateTime)listed["BeginDateTime"]);
    }

    [Fact]
    public void ATimeCardSentBackAsListedKeepsItsContact()
    {
        // a contact and card as the sample data enters them: no external identifier given
        var contact = Convert.ToInt32(host.Sql("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldCompanyName) VALUES (0, 1, @p0); SELECT CONVERT(int, SCOPE_IDENTITY())", "Round Co"));
        var card = Convert.ToInt32(host.Sql("INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardTotalTime) VALUES (@p0, 1, @p1, @p2); SELECT CONVERT(int, SCOPE_IDENTITY())", contact, new DateTime(2024, 3, 5), 2.5m));
        var token = host.Login();
        var listed = List(token, "timecards").Single(x => (int)x["Id"] == card);
        listed["ModifiedDate"] = Modified;
        Assert.Equal(HttpStatusCode.OK, host.Call("PUT", "timecards/" + card, token, new JObject { ["TimeCardId"] = card, ["TimeCard"] = listed }).Status);
        Assert.Equal(contact, Convert.ToInt32(host.Sql("SELECT fldTimeCardContactID FROM tblTimeCard WHERE fldTimeCardID = @p0", card)));
    }

    [Fact]
    public void ATimeCardWithoutAContactIsAnsweredWithTheCardItSaved()
    {
        // staff time on no client, as the phone sends it: no ContactExtId
        var card = new JObject { ["EmployeeId"] = 1, ["WorkCodeId"] = 1, ["BeginDateTime"] = "2024-03-07T13:00:00Z", ["EndDateTime"] = "2024-03-07T14:00:00Z", ["TotalHours"] = 1, ["Note"] = "Staff meeting", ["CreatedDate"] = Created };
        var answer = host.Call("POST", "timecards", host.Login(), new JObject { ["TimeCard"] = card });
        Assert.Equal(HttpStatusCode.OK, answer.Status);
        Assert.Equal("Staff meeting", (string)host.Sql("SELECT fldTimeCardNote FROM tblTimeCard WHERE fldTimeCardID = @p0", (int)JObject.Parse(answer.Body)["Id"]));
    }

    [Fact]
    public void ACallEnteredOnThePhoneShowsWithItsNoteInItsStaffActivityReport()
    {
        var token = host.Login();
        var staff = Convert.ToInt32(host.Sql("SELECT fldEmployeeID FROM tblEmployees WHERE fldEmailAddress = @p0", OtapiHost.Email));
        var call = new JObject { ["ContactExtId"] = NewContact(token, "Phone Co"), ["EmployeeId"] = staff, ["DueDate"] = "2024-03-07T10:00:00", ["Subject"] = "Extension request", ["Notes"] = "Wants to file an extension", ["CreatedDate"] = Created };
        Assert.Equal(HttpStatusCode.OK, host.Call("POST", "calls", token, new JObject { ["Call"] = call }).Status);

        // 047 as 007 runs it: the staff member's calls of March, with notes
        var text = Pdf(ReportGenerator.LoadStaffActivityReport(false, 0, new DateTime(2024, 3, 1), new DateTime(2024, 3, 31), false, true, false, false, false, false, false, false, staff.ToString(),
            "", "", "", "", "", "", "", true, "", "", "", "", false, "", false, "Date", false, "Sample Company", "1", 0, "", "", "", "", "", true, false, false, "", false, false));
        Assert.Contains("(Extension request)", text);
        Assert.Contains("(Wants to file an extension)", text);
    }

    [Fact]
    public void AnAppointmentEnteredOnThePhoneShowsWithItsSubjectAndNoteInTheActivityReports()
    {
        var token = host.Login();
        var staff = Convert.ToInt32(host.Sql("SELECT fldEmployeeID FROM tblEmployees WHERE fldEmailAddress = @p0", OtapiHost.Email));
        var appointment = new JObject { ["ContactExtId"] = NewContact(token, "Meeting Co"), ["EmployeeId"] = staff, ["BeginDateTime"] = "2024-03-08T10:00:00", ["EndDateTime"] = "2024-03-08T11:00:00", ["Subject"] = "Planning meeting", ["Note"] = "Bring the prior return", ["CreatedDate"] = Created };
        Assert.Equal(HttpStatusCode.OK, host.Call("POST", "appointments", token, new JObject { ["Appointment"] = appointment }).Status);

        // 047 as 007 runs them: the staff member's appointments of March, and the contacts' activities of March, with notes
        var staffReport = Pdf(ReportGenerator.LoadStaffActivityReport(false, 0, new DateTime(2024, 3, 1), new DateTime(2024, 3, 31), false, false, false, true, false, false, false, false, staff.ToString(),
            "", "", "", "", "", "", "", true, "", "", "", "", false, "", false, "Date", false, "Sample Company", "1", 0, "", "", "", "", "", true, false, false, "", false, false));
        var contactReport = Pdf(ReportGenerator.LoadContactActivityReport(new DateTime(2024, 3, 1), new DateTime(2024, 3, 31), "", "", "", "", 0, "", 0, "", true, true, true, true, true, true, true, true,
            "Date", "Sample Company", "1", "", "", "", "", "", true, ""));
        foreach (var text in new[] { staffReport, contactReport })
        {
            Assert.Contains("(Planning meeting)", text);
            Assert.Contains("(Bring the prior return)", text);
        }
    }

    [Fact]
    public void ReadOnlyListsAnswerFromTheDatabase()
    {
        var contact = Convert.ToInt32(host.Sql("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldCompanyName) VALUES (0, 1, 'Lists Co'); SELECT CONVERT(int, SCOPE_IDENTITY())"));
        var project = Convert.ToInt32(host.Sql("INSERT INTO tblProject (fldProjectContactID) VALUES (@p0); SELECT CONVERT(int, SCOPE_IDENTITY())", contact));
        var step = Convert.ToInt32(host.Sql("INSERT INTO tblProjectStatus (fldProjectID) VALUES (@p0); SELECT CONVERT(int, SCOPE_IDENTITY())", project));
        host.Sql("INSERT INTO tblProjectStatusRelations (fldProjectStatusID, fldProjectID) VALUES (@p0, @p1)", step, project);
        var workCode = Convert.ToInt32(host.Sql("INSERT INTO valTblWorkCodes (fldWorkCodeDesc) VALUES ('Tax return'); SELECT CONVERT(int, SCOPE_IDENTITY())"));
        host.Sql("UPDATE tblEmployees SET fldEmployeeWCDefaultID = @p0 WHERE fldEmailAddress = @p1", workCode, OtapiHost.Email);
        host.Sql("UPDATE tblMyCompanyInfo2 SET RoundActualTime = 15 WHERE fldCompanyID = 0");
        host.Sql("INSERT INTO tblCurrentEvent (fldEventTypeID, fldCompanyName) VALUES (1, 'Lists Co')");
        host.Sql("INSERT INTO valTblScheduleColor (fldScheduleColorDescription) VALUES ('Meeting')");
        host.Sql("INSERT INTO valTblContactTypes (fldContactType) VALUES ('Client')");
        host.Sql("INSERT INTO valTblLocations (fldLocationDesc) VALUES ('Office')");
        host.Sql("INSERT INTO valTblCountries (fldCountry) VALUES ('Canada')");
        var token = host.Login();

        Assert.Contains(List(token, "employees"), x => (string)x["Email"] == OtapiHost.Email && (bool)x["MobileEnabled"]);
        Assert.Contains(List(token, "projects"), x => (int)x["Id"] == project && (string)x["FileAs"] == "Lists Co");
        Assert.Contains(List(token, "assignments"), x => (int)x["Id"] == step && (int)x["ContactId"] == contact);
        Assert.Contains(List(token, "workCodes"), x => (string)x["Description"] == "Tax return");
        Assert.Contains(List(token, "activity"), x => (string)x["DisplayName"] == "Lists Co");
        Assert.Contains(List(token, "types/eventtypes"), x => (string)x["Description"] == "Meeting");
        Assert.Contains(List(token, "types/contacttypes"), x => (string)x["Description"] == "Client");
        Assert.Contains(List(token, "types/locationtypes"), x => (string)x["Description"] == "Office");
        Assert.Contains(List(token, "countries"), x => (string)x["Name"] == "Canada");
        var settings = JObject.Parse(host.Call("GET", "settings", token).Body);
        Assert.Equal(15, (int)settings["Company"]["PayrollAndTime"]["TimeSettings"]["RoundActualTime"]);
        Assert.Equal(workCode, (int)settings["User"]["DefaultValues"]["WorkCodes"]["WorkCode"]);
    }

    [Fact]
    public void DeltaSyncGivesTheChangesOfEachEntityTypeWithDeletionsFromTheAuditLog()
    {
        var token = host.Login();
        var contact = NewContact(token, "Delta Co");
        var alternate = (string)JObject.Parse(host.Call("POST", "alternates", token, new JObject
        {
            ["AltContact"] = new JObject { ["ContactExtId"] = contact, ["FirstName"] = "Gone", ["CreatedDate"] = Created }
        }).Body)["ExternalIdentifier"];
        host.Call("DELETE", "alternates/" + alternate, token);
        var call = (int)JObject.Parse(host.Call("POST", "calls", token, new JObject
        {
            ["Call"] = new JObject { ["ContactExtId"] = contact, ["EmployeeId"] = 1, ["DueDate"] = Created, ["CreatedDate"] = Created }
        }).Body)["Id"];
        host.Call("DELETE", "calls/" + call, token);

        JObject Delta(string type) => JObject.Parse(host.Call("POST", "delta", token, new JObject
        {
            ["RequestData"] = new JObject { ["EntityType"] = type, ["BeginDate"] = "20000101000000000", ["EndDate"] = "20991231000000000" }
        }).Body);
        Assert.Contains(Delta("contact")["Add"], x => (string)x["ExternalIdentifier"] == contact);
        Assert.Contains(Delta("alternate")["Delete"], x => (string)x["ExternalIdentifier"] == alternate);
        Assert.Contains(Delta("call")["Delete"], x => (int)x["Id"] == call);
        foreach (var type in new[] { "dependent", "employee", "appointment", "timecard", "project", "assignment", "workcodes", "note", "todo", "contactImages" })
            Assert.NotNull(Delta(type)["Edit"]);
    }

    [Fact]
    public void TheEmployeeDeltaGivesOnlyTheEmployeesOfTheCallersCompany()
    {
        host.Sql("INSERT INTO tblEmployees (fldCompanyID, fldFirstName, fldLastName, fldCurrentEmployee, fldModifiedDate) VALUES (0, 'Own', 'Staff', 1, '2024-05-02')");
        host.Sql("INSERT INTO tblEmployees (fldCompanyID, fldFirstName, fldLastName, fldCurrentEmployee, fldModifiedDate) VALUES (1, 'Other', 'Firm', 1, '2024-05-02')");
        var token = host.Login();
        var delta = JObject.Parse(host.Call("POST", "delta", token, new JObject
        {
            ["RequestData"] = new JObject { ["EntityType"] = "employee", ["BeginDate"] = "20240501000000000", ["EndDate"] = "20240503000000000" }
        }).Body);
        var names = delta["Add"].Concat(delta["Edit"]).Select(x => (string)x["FirstName"]).ToList();
        Assert.Contains("Own", names);
        Assert.DoesNotContain("Other", names);
        var listed = JArray.Parse(host.Call("GET", "employees", token).Body).Select(x => (string)x["FirstName"]).ToList();   // nor the employee list
        Assert.Contains("Own", listed);
        Assert.DoesNotContain("Other", listed);
    }

    [Fact]
    public void TheDeltaGivesOnlyTheDeletionsOfTheCallersCompany()
    {
        // two contacts deleted in the desktop program, as its audit trail keeps them: one of the company, one of another
        string Deleted(int company)
        {
            var id = Guid.NewGuid().ToString();
            host.Sql("INSERT INTO AuditData (Object, ObjectID, AuditType, AuditedBy, AuditDate, AuditData, ComputerID, ComputerLoginNameID) VALUES ('tblContacts', @p0, 3, -1, '2024-06-02 10:00:00.000', @p1, 0, 0)",
                9000 + company, $"<b><f n=\"fldCompanyID\"><o>{company}</o><n></n></f><f n=\"fldExternalIdentifier\"><o>{id}</o><n></n></f></b>");
            return id;
        }
        var own = Deleted(0);
        var other = Deleted(1);
        var token = host.Login();
        var delta = JObject.Parse(host.Call("POST", "delta", token, new JObject
        {
            ["RequestData"] = new JObject { ["EntityType"] = "contact", ["BeginDate"] = "20240601000000000", ["EndDate"] = "20240603000000000" }
        }).Body);
        var deleted = delta["Delete"].Select(x => (string)x["ExternalIdentifier"]).ToList();
        Assert.Contains(own, deleted);
        Assert.DoesNotContain(other, deleted);
    }

    [Fact]
    public void PayNowRecordsAPaymentOnlyWhenThePaymentServiceSaysPaid()
    {
        var contact = Convert.ToInt32(host.Sql("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldCompanyName) VALUES (0, 1, 'Pay Co'); SELECT CONVERT(int, SCOPE_IDENTITY())"));
        var invoice = Convert.ToInt32(host.Sql("INSERT INTO tblInvoice (fldContactID, fldInvoiceAmount, fldAPXPayNowToken) VALUES (@p0, 80, 'link-9'); SELECT CONVERT(int, SCOPE_IDENTITY())", contact));
        var payNow = new JObject { ["PaymentPayNow"] = new JObject { ["InvoiceId"] = invoice, ["AccountNumber"] = "A-1" } };
        int Payments() => Convert.ToInt32(host.Sql("SELECT COUNT(*) FROM tblPaymentInvoice WHERE fldPIInvoiceID = @p0", invoice));

        Assert.Equal(HttpStatusCode.OK, host.Call("POST", "apx/PayNow", null, payNow).Status);
        Assert.Equal(0, Payments());   // APX says unpaid

        var paid = new JObject { ["Amount"] = 50, ["TransactionId"] = "T-9" };   // the test's own call pays part of the invoice on the link
        Assert.Equal(HttpStatusCode.Created, OtapiHost.Send("POST", host.Web.BaseUrl + "apx/paynow/link-9/payments", null, paid).Status);
        Assert.Equal(HttpStatusCode.OK, host.Call("POST", "apx/PayNow", null, payNow).Status);
        Assert.Equal(1, Payments());
        Assert.Equal("T-9", host.Sql("SELECT fldPaymentReference FROM tblPayment WHERE fldPaymentContactID = @p0", contact));

        Assert.Equal(HttpStatusCode.BadRequest, host.Call("POST", "apx/PayNow", null, payNow).Status);   // the link's payment is recorded once
        Assert.Equal(1, Payments());
    }

    private string NewContact(string token, string name, string image = null)
    {
        var contact = new JObject { ["FileAs"] = name, ["FirstName"] = "Ann", ["ContactImage"] = image, ["CreatedDate"] = Created, ["ModifiedDate"] = Modified };
        var added = host.Call("POST", "contacts", token, new JObject { ["Contact"] = contact });
        Assert.Equal(HttpStatusCode.OK, added.Status);
        return (string)JObject.Parse(added.Body)["ExternalIdentifier"];
    }

    private static string Pdf(ReportDataHolder report)
    {
        var pdf = Path.GetTempFileName();
        ReportGenerator.ExportReport(report, Common.Logging.LogManager.GetLogger("tests"), pdf);
        var text = File.ReadAllText(pdf, Encoding.GetEncoding(1252));
        File.Delete(pdf);
        return text;
    }

    private JArray List(string token, string route)
    {
        var answer = host.Call("GET", route, token);
        Assert.True(answer.Status == HttpStatusCode.OK, route + ": " + answer.Status);
        return JArray.Parse(answer.Body);
    }
}
