/*
 * Puts an updated AppointmentModel to otapi/appointments/{appointmentid}, with AppointmentId
 * matching that placeholder by name apart from case, and expects it back.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Appointment;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Appoointment
{
    [RequestRoute("otapi/appointments/{appointmentid}")]
    public class UpdateAppointmentDetailsRequest : IPut<AppointmentModel>
    {
        public int AppointmentId { get; set; }
        public AppointmentModel Appointment { get; set; }
    }
}
