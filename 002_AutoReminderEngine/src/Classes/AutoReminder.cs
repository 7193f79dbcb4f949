/*
 * Handles the per-account data work for the engine, using the connection string set in `sqlCon`.
 * It loads the reminder intervals that have at least one channel enabled and reads the company
 * name and product code. It turns an interval setting into a date window and a fifteen-minute time
 * window, then fetches the due emails or texts for that window. It also writes one log row per
 * call to `AddLog`. `sqlCon` must be set before any of these calls.
 */
using LinqLayer;
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;

namespace AutoReminderEngine.Classes
{
    public partial class AutoReminder
    {
        #region cosntants
        /// <summary>
        /// Set by `AutoEngine.SetConnection` before any query runs; each method opens its own
        /// connection or data context with it.
        /// </summary>
        public string sqlCon { get; set; }

        /// <summary>
        /// Matches the fifteen-minute window that `GetFilteredSchedule` searches.
        /// </summary>
        public const int RUN_INTERVAL = 15;

        public List<AutoReminderInterval> Intervals;
        private bool testing = false;
        /// <summary>
        /// Reused by every `GetFilteredSchedule` call and cleared at its start, so the returned
        /// list is only valid until the next call.
        /// </summary>
        private List<ScheduleItem> myItems;

        #endregion

        public void CleanUp()
        {
          
            Intervals = null;
            myItems = null;
        }

        public AutoReminder(bool testing = false)
        {
            myItems = new List<ScheduleItem>();
            this.testing = testing;
        }

        #region Get Info

        /// <summary>
        /// Reads the row for company ID 0. If several rows match, the last one read wins; with
        /// none, the name and ID stay null.
        /// </summary>
        public CompanyInfo GetInfo(string conOverride = "")
        {
            CompanyInfo info = new CompanyInfo();
            using (SqlConnection cn = new SqlConnection(sqlCon))
            {

                string query = "select fldCompanyName, prodCode " +
                            "From tblMyCompanyInfo as ci " +              
                            "left join tblMyCompanyInfo2 as ci2 on ci.fldCompanyID = ci2.fldCompanyID  where ci.fldCompanyID = 0";

         
                cn.Open();
                SqlCommand dbQuery = new SqlCommand(query, cn);

                SqlDataReader row = dbQuery.ExecuteReader();
                while (row.Read())
                {

                    info.CompanyName = row[0].ToString();
                    info.CompanyID = row[1].ToString();

                }
                cn.Close();
            }
            return info;
        }

        public void LoadIntervals()
        {


            // Replaces `Intervals` with only the rows where at least one of the three email
            // reminders or the text reminder is enabled.
            using (PelriNorDataContext db = new PelriNorDataContext(sqlCon))
            {
                var query = db.tblAutoReminderIntervals
                            .Where(x => x.fldFirstEnabled == true || x.fldSecondEnabled == true || x.fldThirdEnabled == true || x.fldTextEnabled == true)
                            .Select(x => new AutoReminderInterval(x));


                Intervals = query.ToList();
            }
        }




        #endregion

        #region Save Log

        /// <summary>
        /// Inserts one `tblEmailLog` row per call through its own data context, stamped with the
        /// local time. Callers pass -1 for values that do not apply.
        /// </summary>
        public void AddLog(int scheduleID, int senderID, int reminderNum, string myMessage, string from, string to)
        {
            tblEmailLog log = new tblEmailLog();
            log.fldScheduleID = scheduleID;
            log.fldDateSent = DateTime.Now;
            log.fldSentByEmployeeID = senderID;
            log.fldAutoReminderNum = reminderNum;
            log.fldEmailData = myMessage;
            log.fldEmailFrom = from;
            log.fldEmailTo = to;

            using (PelriNorDataContext db = new PelriNorDataContext(sqlCon))
            {
                db.tblEmailLogs.InsertOnSubmit(log);
                db.SubmitChanges();
            }
        }

        #endregion

        #region Filtered Schedule Items

        /// <summary>
        /// Dates and times are searched separately. The date window is a single day, and the time
        /// window is fifteen minutes on the fixed date 30 Dec 1899, so only hour and minute count.
        /// The returned list is the shared `myItems`.
        /// </summary>
        public IEnumerable<ScheduleItem> GetFilteredSchedule(int companyID, int eventType, string intervalType, int intervalAmount, DateTime currentDate, int num, bool isEmail = true, string conOverride = "")
        {
       
            DateTime currentDay = new DateTime(currentDate.Year, currentDate.Month, currentDate.Day);
            // For a rounded 14:30 run this gives 30 Dec 1899 14:30:00.
            DateTime currentTime = new DateTime(1899, 12, 30, currentDate.Hour, currentDate.Minute, 0);
            DateTime futureDay = MaxDate(currentDay, intervalType, intervalAmount);

            // Day, week and month intervals look at the whole target day, e.g. 3 Day(s) from 10
            // May gives 13 May 00:00:00 to 13 May 23:59:59; Hour(s) shifts the time instead and
            // moves the day only when the shift passes midnight.
            if (intervalType != "Hour(s)")
            {
                currentDay = futureDay;
                futureDay = futureDay.AddDays(1).AddSeconds(-1);
            }
            else
            {
                // Adding hours can pass midnight, so the day follows the shifted time while the
                // time stays pinned to 30 Dec 1899.
                DateTime shifted = currentDate.AddHours(intervalAmount);
                currentDay = new DateTime(shifted.Year, shifted.Month, shifted.Day);
                futureDay = currentDay;
                currentTime = new DateTime(1899, 12, 30, shifted.Hour, shifted.Minute, 0);
            }

            // Example: 2 Hour(s) from 14:30 gives 16:30:00 to 16:44:59. A start of 23:45 gives
            // 23:45:00 to 23:59:59 on the same fixed date.
            DateTime futureTime = currentTime.AddMinutes(15).AddSeconds(-1);

            myItems.Clear();
            if (isEmail)
            {
                myItems.AddRange(GetEmails(companyID, num, eventType, currentDate, currentDay, futureDay, currentTime, futureTime, conOverride));
            }
            else
            {
                myItems.AddRange(GetTexts(companyID, num, eventType, currentDate, currentDay, futureDay, currentTime, futureTime, conOverride));
            }
            return myItems;
        }

        /// <summary>
        /// Moves only the date: 2 Week(s) from 10 May gives 24 May. Hour(s) and unknown types
        /// return the day unchanged, so the window stays on the current day.
        /// </summary>
        private DateTime MaxDate(DateTime currentDate, string intervalType, int intervalAmount)
        {
            DateTime myResult = currentDate;
            switch (intervalType)
            {
                case "Day(s)":
                    myResult = currentDate.AddDays(intervalAmount);
                    break;
                case "Week(s)":
                    myResult = currentDate.AddDays(intervalAmount * 7);
                    break;
                case "Month(s)":
                    myResult = currentDate.AddMonths(intervalAmount);
                    break;
                case "Hour(s)":
                    break;

                default:
                    break;
            }

            return myResult;
        }

        /// <summary>
        /// Works like `MaxDate`, but Hour(s) also moves the value by the given number of hours.
        /// </summary>
        private DateTime MaxTime(DateTime currentDate, string intervalType, int intervalAmount)
        {
            DateTime myResult = currentDate;
            switch (intervalType)
            {
                case "Hour(s)":
                    myResult = currentDate.AddHours(intervalAmount);
                    break;
                case "Day(s)":
                    myResult = currentDate.AddDays(intervalAmount);
                    break;
                case "Week(s)":
                    myResult = currentDate.AddDays(intervalAmount * 7);
                    break;
                case "Month(s)":
                    myResult = currentDate.AddMonths(intervalAmount);
                    break;
                default:
                    break;
            }

            return myResult;
        }
        #endregion
    }
}
