/*
 * Carries the subject and contact name of one appointment.
 */
namespace AlroLor.Module.Data_Classes
{
    public class AppointmentDetails
    {
        public string Subject { get; set; }
        public string Contact { get; set; }
    }
}
