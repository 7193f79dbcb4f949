/*
 * A plain mutable record of a recurrence rule behind IRecurringDetail, with a matching
 * RecurringDetailID field on Appointment. Its integer fields have no validation or range checks
 * here, so any value is accepted.
 */
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB;
using System;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.AppointmentDB
{
    public class RecurringDetail : IRecurringDetail
    {
        public int RecurringDetailID { get; set; }

        public DateTime StartTime { get; set; }

        public DateTime EndTime { get; set; }

        public int Occurs { get; set; }

        public int Switch { get; set; }

        public int EveryX { get; set; }

        public int DayOf { get; set; }

        public int EveryOccur { get; set; }
    }
}
