/*
 * Deletes one appointment; the {appointmentid} placeholder in the route has the same name as
 * AppointmentId, apart from letter case.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Appointment;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Appoointment
{
    [RequestRoute("otapi/appointments/{appointmentid}")]
    public class DeleteAppointmentDetailsRequest : IDelete<AppointmentModel>
    {
        public int AppointmentId { get; set; }
    }
}
