using cytelor.Data;

namespace cytelor.Server.Messaging
{
    /// <summary>
    /// Tells the staff of an appointment request's changes.
    /// </summary>
    public interface IAppointmentNotifications
    {
        void AppointmentCancelled(ISchedule schedule);
        void RequestConfirmed(ISchedule schedule);
        void RequestCreated(ISchedule schedule);
        void RequestUpdated(ISchedule schedule);
    }
}
