/*
 * Posts a new AppointmentModel, held in Appointment, to otapi/appointments and expects an
 * AppointmentModel back.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Appointment;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Appoointment
{
    [RequestRoute("otapi/appointments")]
    public  class CreateAppointmentDetailsRequest : IPost<AppointmentModel>
    {
        public AppointmentModel Appointment { get; set; }
    }
}
