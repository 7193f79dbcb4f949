using System;
using System.Collections.Generic;
using System.Data.SqlClient;

namespace AutoReminderEngine.Classes
{
    /// <summary>
    /// The due reminders: the company's appointments of one event type that fall in the day and quarter-hour window
    /// GetFilteredSchedule worked out, and whose reminder of that number has not been logged as sent yet.
    /// </summary>
    public partial class AutoReminder
    {
        public IEnumerable<ScheduleItem> GetEmails(int companyID, int num, int eventType, DateTime currentDate, DateTime currentDay, DateTime futureDay, DateTime currentTime, DateTime futureTime, string conOverride = "")
        {
            return GetDue(true, companyID, num, eventType, currentDate, currentDay, futureDay, currentTime, futureTime, conOverride);
        }

        public IEnumerable<ScheduleItem> GetTexts(int companyID, int num, int eventType, DateTime currentDate, DateTime currentDay, DateTime futureDay, DateTime currentTime, DateTime futureTime, string conOverride = "")
        {
            return GetDue(false, companyID, num, eventType, currentDate, currentDay, futureDay, currentTime, futureTime, conOverride);
        }

        /// <summary>
        /// Appointments dated currentDay to futureDay whose time of day, pinned to 30 Dec 1899, lies between
        /// currentTime and futureTime. E-mail log rows hold "&lt;to&gt;" in fldEmailTo and text rows the phone
        /// number, so an e-mail and the text with the same reminder number are told apart.
        /// </summary>
        private List<ScheduleItem> GetDue(bool isEmail, int companyID, int num, int eventType, DateTime currentDate, DateTime currentDay, DateTime futureDay, DateTime currentTime, DateTime futureTime, string conOverride)
        {
            List<ScheduleItem> items = new List<ScheduleItem>();
            string query = "select s.fldScheduleID, s.fldScheduleContactID, s.fldScheduleBegin, s.fldScheduleTypeID, " +
                           "isnull(s.fldReminderContactID, s.fldScheduleContactID), isnull(s.fldReminderContactType, 0) " +
                           "from tblSchedule as s inner join tblContacts as c on c.fldContactID = s.fldScheduleContactID " +
                           "where c.fldCompanyID = @companyID and s.fldScheduleTypeID = @eventType " +
                           "and s.fldScheduleBegin >= @fromDay and s.fldScheduleBegin < @toDay " +
                           "and not exists (select 1 from tblEmailLog as l where l.fldScheduleID = s.fldScheduleID " +
                           "and l.fldAutoReminderNum = @num and l.fldEmailTo " + (isEmail ? "like" : "not like") + " '<to>%')";

            using (SqlConnection cn = new SqlConnection(string.IsNullOrEmpty(conOverride) ? sqlCon : conOverride))
            using (SqlCommand dbQuery = new SqlCommand(query, cn))
            {
                dbQuery.Parameters.AddWithValue("@companyID", companyID);
                dbQuery.Parameters.AddWithValue("@eventType", eventType);
                dbQuery.Parameters.AddWithValue("@fromDay", currentDay.Date);
                dbQuery.Parameters.AddWithValue("@toDay", futureDay.Date.AddDays(1));
                dbQuery.Parameters.AddWithValue("@num", num);
                cn.Open();
                using (SqlDataReader row = dbQuery.ExecuteReader())
                {
                    while (row.Read())
                    {
                        DateTime begin = row.GetDateTime(2);
                        DateTime pinned = new DateTime(1899, 12, 30).Add(begin.TimeOfDay);
                        if (pinned < currentTime || pinned > futureTime)
                        {
                            continue;
                        }
                        items.Add(new ScheduleItem()
                        {
                            ScheduleID = row.GetInt32(0),
                            ContactID = row.GetInt32(1),
                            BeginDate = begin.Date,
                            BeginTime = pinned,
                            TypeID = row.GetInt32(3),
                            ReminderContactID = row.GetInt32(4),
                            ReminderContactType = row.GetInt32(5),
                            CompanyID = companyID,
                            CurrentDate = currentDate,
                            ReminderNum = num,
                            isEmail = isEmail,
                            isText = !isEmail
                        });
                    }
                }
            }
            return items;
        }
    }
}
