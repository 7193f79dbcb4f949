/*
 * Holds one scheduled reminder to send: the appointment times and duration, the interval settings,
 * the company and the contact to reach. `isEmail` and `isText` decide which send path
 * `ProcessQueue` uses, and `ReminderNum` selects the email template. `ReminderContactID` and
 * `ReminderContactType` locate the contact whose phone or address receives the message. `TypeID`
 * and `CompanyID` find the interval that builds the text message. `EventIDType` names the sections
 * of the engine's event log text. Its numbering starts at 1, so `Process` is 2, `Sleep` is 3 and
 * `Error` is 4.
 */
using LinqLayer;
using System;

namespace AutoReminderEngine.Classes
{
    public class ScheduleItem
    {
           
        public string DisplayAs
        {
            get;
            set;
        }

        public DateTime? BeginTime
        {
            get;
            set;
        }

        public DateTime? BeginDate
        {
            get;
            set;
        }

        public int? DurationHR
        {
            get;
            set;
        }

        public int? DurationMin
        {
            get;
            set;
        }

        public int ContactID
        {
            get;
            set;
        }

        public DateTime CurrentDate
        {
            get;
            set;
        }

        public int ReminderNum
        {
            get;
            set;
        }

        public int ScheduleID
        {
            get;
            set;
        }

        public int? TypeID
        {
            get;
            set;
        }

        public double Amount1
        {
            get;
            set;
        }

        public double Amount2
        {
            get;
            set;
        }

        public double Amount3
        {
            get;
            set;
        }

        public string Interval1
        {
            get;
            set;
        }

        public string Interval2
        {
            get;
            set;
        }

        public string Interval3
        {
            get;
            set;
        }

        public int CompanyID
        {
            get;
            set;
        }
        public string AutoreminderField
        {
            get;
            set;
        }

        public bool? AllowAutoReminder { get; set; }

        public bool isEmail { get; set; }

        public bool isText { get; set; }

        public string CompanyName { get; set; }
        public string CompanyProductID { get; set; }

        public string phoneMobile { get; set; }
        public string phoneHome { get; set; }

        public string phoneWork { get; set; }
        public string phoneAlt { get; set; }

        public int? ReminderContactID { get; set; }
        public int? ReminderContactType { get; set; }

        public AutoReminderContact myContact { get; set; }
    }


    public enum EventIDType
    {

        Service=1,
        Process,
        Sleep,
        Error

    }
}
