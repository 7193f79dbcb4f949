/*
 * Holds one appointment's data as a plain mutable record behind IAppointment, so COM callers and
 * IAppointmentAccess exchange it as an interface. Every property is an auto-property that reads as
 * 0, false, null or DateTime.MinValue until set.
 */
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB;
using System;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.AppointmentDB
{
    public class Appointment : IAppointment
    {
        public int AppointmentID { get; set; }

        public int PreparerID { get; set; }

        public string ClientID { get; set; }
        public string ClientName { get; set; }
        public string ClientPhone { get; set; }
        public int TaxModule { get; set; }
        public bool IsClientInDB { get; set; }

        public int AppointmentDetailID { get; set; }

        public int AppointmentType { get; set; }

        public DateTime AppointmentDateTime { get; set; }

        public string AppointmentLocation { get; set; }

        public int AppointmentDuration { get; set; }

        public string AppointmentContact { get; set; }

        public string Comment { get; set; }

        /// <summary>
        /// IsRecurring and RecurringDetailID are set separately, and nothing here keeps them
        /// consistent with each other.
        /// </summary>
        public bool IsRecurring { get; set; }

        public int RecurringDetailID { get; set; }
    }

}
