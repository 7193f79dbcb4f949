/*
 * Gets appointments from /otapi/appointments as a list of AppointmentModel and carries no input
 * fields.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Appointment;
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Appointment
{
    [RequestRoute("/otapi/appointments")]
    public class GetAppointmentDetailsRequest : IGet<List<AppointmentModel>>
    {

    }
}
