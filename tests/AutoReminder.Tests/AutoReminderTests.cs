using System;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Xml.Linq;
using Xunit;

namespace AutoReminder.Tests
{
    public class AutoReminderTests : IDisposable
    {
        private readonly string dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "autoreminder-" + Guid.NewGuid().ToString("N"))).FullName;
        private readonly SqlServer.TdsServer sql;
        private readonly WebServices.Host web;
        private AppDomain domain;

        public AutoReminderTests()
        {
            sql = SqlServer.TdsServer.Start(0, Path.Combine(dir, "sql"));
            web = WebServices.Host.Start(0, Path.Combine(dir, "web"));
        }

        private static string Schema(string file)
        {
            var d = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (!Directory.Exists(Path.Combine(d.FullName, "LinqLayer", "Schema"))) d = d.Parent;
            return Path.Combine(d.FullName, "LinqLayer", "Schema", file);
        }

        private SqlConnection Open(string catalog)
        {
            var cn = new SqlConnection("Data Source=127.0.0.1," + sql.Port + ";Initial Catalog=" + catalog + ";User ID=sa;Password=sa");
            cn.Open();
            return cn;
        }

        /// <summary>
        /// A company database (the set-up's schema and templates) whose event type 1 has its e-mails 1 day, 1 week
        /// and 2 days and its text 2 days ahead; one appointment for each, at the current quarter hour's time of
        /// day; the 2-day one reminds the contact's alternate contact.
        /// </summary>
        private void AddCompany(string catalog, string companyName, string who, DateTime slot)
        {
            SqlServer.TdsServer.LoadSchema(sql.Port, catalog, Schema("PelriNorPro.sql"));
            SqlServer.TdsServer.LoadSchema(sql.Port, catalog, Schema("autoreminder.sql"));
            using (var cn = Open(catalog))
            {
                var cmd = new SqlCommand(
                    "UPDATE tblMyCompanyInfo SET fldCompanyName = @company WHERE fldCompanyID = 0;" +
                    "INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldEmailAddress, fldMobilePhone) VALUES (0, 1, 'Ann', 'Lee', @ann, '555-0101');" +
                    "INSERT INTO tblAltContacts (fldContactID, fldFirstName, fldLastName, fldEmailAddress, fldMobile) VALUES (1, 'Bob', 'Lee', @bob, @phone);" +
                    "INSERT INTO tblAutoReminderIntervals (fldCompanyID, fldEventTypeID, fldFirstEnabled, fldFirstAmount, fldFirstIntervalType, fldSecondEnabled, fldSecondAmount, fldSecondIntervalType, " +
                    "fldThirdEnabled, fldThirdAmount, fldThirdIntervalType, fldTextEnabled, fldTextAmount, fldTextIntervalType) VALUES (0, 1, 1, 1, 'Day(s)', 1, 1, 'Week(s)', 1, 2, 'Day(s)', 1, 2, 'Day(s)');" +
                    "INSERT INTO tblSchedule (fldScheduleContactID, fldScheduleBegin, fldScheduleTypeID) VALUES (1, @a, 1);" +
                    "INSERT INTO tblSchedule (fldScheduleContactID, fldScheduleBegin, fldScheduleTypeID) VALUES (1, @b, 1);" +
                    "INSERT INTO tblSchedule (fldScheduleContactID, fldScheduleBegin, fldScheduleTypeID, fldReminderContactID, fldReminderContactType) VALUES (1, @c, 1, 1, 1);", cn);
                cmd.Parameters.AddWithValue("@company", companyName);
                cmd.Parameters.AddWithValue("@ann", "ann@" + who + ".example");
                cmd.Parameters.AddWithValue("@bob", "bob@" + who + ".example");
                cmd.Parameters.AddWithValue("@phone", "555-" + who);
                cmd.Parameters.AddWithValue("@a", slot.AddDays(1));
                cmd.Parameters.AddWithValue("@b", slot.AddDays(7));
                cmd.Parameters.AddWithValue("@c", slot.AddDays(2));
                cmd.ExecuteNonQuery();
            }
        }

        private int Passes(string catalog)
        {
            using (var cn = Open(catalog))
                return Convert.ToInt32(new SqlCommand("SELECT COUNT(*) FROM tblEmailLog WHERE fldScheduleID = -1", cn).ExecuteScalar());
        }

        private static void WaitFor(Func<bool> condition, string what)
        {
            for (var i = 0; i < 600 && !condition(); i++) Thread.Sleep(100);
            Assert.True(condition(), "timed out waiting for " + what);
        }

        private XElement[] Received(string kind)
        {
            var folder = Path.Combine(dir, "web", "notificationhub", kind);
            return Directory.Exists(folder) ? Directory.GetFiles(folder).Select(XElement.Load).ToArray() : new XElement[0];
        }

        [Fact]
        public void QuarterHourPass_SendsEachCompanysDueEmailsAndText_OnceOnly()
        {
            // the appointments are set at the quarter hour the service will be in
            var now = DateTime.Now;
            if (now.Minute % 15 == 14 && now.Second > 30) Thread.Sleep(TimeSpan.FromSeconds(62 - now.Second));
            now = DateTime.Now;
            var slot = new DateTime(now.Year, now.Month, now.Day, now.Hour, now.Minute / 15 * 15, 0).AddMinutes(5);
            AddCompany("PelriNorPro", "Sample Company", "sample", slot);
            AddCompany("Branch", "Branch Office", "branch", slot);
            var service = ServiceDomain.Create(dir, web.BaseUrl, out domain);
            service.AddCompany("PelriNor", sql.Port, "PelriNorPro");
            service.AddCompany("Branch", sql.Port, "Branch");

            service.Start();
            WaitFor(() => Passes("PelriNorPro") == 1 && Passes("Branch") == 1, "a pass over both companies");
            service.Stop();

            var expected = new[] { "Sample Company|sample", "Branch Office|branch" }.SelectMany(c =>
            {
                var name = c.Split('|')[0];
                var who = c.Split('|')[1];
                return new[]
                {
                    name + "|ann@" + who + ".example|Your appointment on " + slot.AddDays(1).ToShortDateString(),
                    name + "|ann@" + who + ".example|Reminder: appointment on " + slot.AddDays(7).ToShortDateString(),
                    name + "|bob@" + who + ".example|Last reminder: appointment at " + slot.ToShortTimeString()
                };
            });
            Assert.Equal(expected.OrderBy(x => x), Received("emails")
                .Select(e => e.Attribute("CompanyName").Value + "|" + e.Element("To").Value + "|" + e.Element("Subject").Value).OrderBy(x => x));
            Assert.All(Received("emails"), e => Assert.Contains("Dear ", e.Element("HtmlBody").Value));
            var text = "|Hello Bob Lee, this is a reminder of your appointment on " + slot.AddDays(2).ToShortDateString() + " at " + slot.ToShortTimeString() + ".";
            Assert.Equal(new[] { "Branch Office|555-branch" + text, "Sample Company|555-sample" + text }, Received("texts")
                .Select(e => e.Attribute("CompanyName").Value + "|" + e.Element("SendTo").Value + "|" + e.Element("TextData").Value).OrderBy(x => x));

            // started again in the same quarter hour: everything due is logged as sent already
            service.Start();
            WaitFor(() => Passes("PelriNorPro") == 2 && Passes("Branch") == 2, "a second pass");
            service.Stop();
            Assert.Equal(6, Received("emails").Length);
            Assert.Equal(2, Received("texts").Length);
        }

        [Fact]
        public void HourInterval_PastMidnight_FindsTomorrowsAppointment()
        {
            // a 3 Hour(s) reminder asked at 22:30 is due for the appointment at 01:30 the next day
            var asked = DateTime.Today.AddHours(22.5);
            SqlServer.TdsServer.LoadSchema(sql.Port, "Hours", Schema("PelriNorPro.sql"));
            SqlServer.TdsServer.LoadSchema(sql.Port, "Hours", Schema("autoreminder.sql"));
            using (var cn = Open("Hours"))
            {
                var cmd = new SqlCommand(
                    "INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldFirstName, fldLastName, fldEmailAddress) VALUES (0, 1, 'Ann', 'Lee', 'ann@hours.example');" +
                    "INSERT INTO tblSchedule (fldScheduleContactID, fldScheduleBegin, fldScheduleTypeID) VALUES (1, @a, 1);", cn);
                cmd.Parameters.AddWithValue("@a", asked.AddHours(3));
                cmd.ExecuteNonQuery();
            }
            var con = "Data Source=127.0.0.1," + sql.Port + ";Initial Catalog=Hours;User ID=sa;Password=sa";

            var due = new AutoReminderEngine.Classes.AutoReminder { sqlCon = con }.GetFilteredSchedule(0, 1, "Hour(s)", 3, asked, 1).ToList();

            Assert.Equal(new DateTime?[] { asked.AddHours(3).Date }, due.Select(x => x.BeginDate));
        }

        [Fact]
        public void Start_AsksUpdateServiceAndInstallsNewerVersion()
        {
            var installed = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "autoreminder-update.txt");
            var package = Directory.CreateDirectory(Path.Combine(dir, "web", "updates", "autoreminder", "1.0.1")).FullName;
            using (var zip = new Ionic.Zip.ZipFile())
            {
                zip.AddEntry("autoreminder-update.txt", "1.0.1");
                zip.Save(Path.Combine(package, "autoreminder-1.0.1.zip"));
            }
            try
            {
                ServiceDomain.Create(dir, web.BaseUrl, out domain).StartupAutoUpdate();
                WaitFor(() => File.Exists(installed), "the update of version 1.0.0.0 to 1.0.1");
            }
            finally
            {
                File.Delete(installed);
            }
        }

        [Fact]
        public void Installer_RunsUnderMonoInstallUtil()
        {
            var installUtil = Path.Combine(Path.GetDirectoryName(typeof(object).Assembly.Location), "installutil.exe");
            var start = new ProcessStartInfo("mono", "\"" + installUtil + "\" AutoReminderService.exe")
            {
                WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory, UseShellExecute = false,
                RedirectStandardOutput = true, RedirectStandardError = true
            };
            using (var p = Process.Start(start))
            {
                var output = p.StandardOutput.ReadToEnd() + p.StandardError.ReadToEnd();
                p.WaitForExit();
                Assert.True(p.ExitCode == 0 && output.Contains("OnCommitted") && !output.Contains("Can not create"), output);
            }
        }

        public void Dispose()
        {
            if (domain != null) AppDomain.Unload(domain);
            web.Dispose();
            sql.Dispose();
            Directory.Delete(dir, true);
        }
    }
}
