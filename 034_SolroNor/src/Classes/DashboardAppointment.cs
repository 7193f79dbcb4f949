using System;

namespace SolroNor.Classes
{
    /// <summary>An appointment listed on the dashboard; EventID identifies it to the host.</summary>
    public class DashboardAppointment
    {
        public int EventID { get; set; }
        public DateTime StartTime { get; set; }
        public string Subject { get; set; }
    }

    /// <summary>A completed activity listed on the dashboard, with the IDs its click reports.</summary>
    public class DashboardCompletedActivity
    {
        public int EventID { get; set; }
        public int EventTypeID { get; set; }
        public int EmployeeID { get; set; }
        public DateTime CompletedDate { get; set; }
        public string Subject { get; set; }
    }
}
