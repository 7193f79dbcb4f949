/*
 * Exposes appointment listing, update, creation and deletion as HTTP routes under
 * otapi/appointments, each forwarding to the injected appointment service. All four handlers are
 * lambdas registered in the constructor, after the service field is assigned, and they share only
 * that field. Each handler wraps its work in the same catch, which turns any exception into a 400
 * response whose reason phrase is the exception message.
 */
using System.Linq;
using Nancy;
using Nancy.ModelBinding;
using OTAPI.Module.Services.Appointment;
using AlneBex.ServiceModel.Http.Requests.OTAPI.Appoointment;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Appointment;

namespace OTAPI.Module.Module
{

    public class AppointmentModule : NancyModule
    {
        private readonly IAppointmentService _appointmentService;
        public AppointmentModule(IAppointmentService appointmentService)
            : base("otapi/appointments")
        {
            _appointmentService = appointmentService;
            #region Get
            Get["/"] = args =>
            {
                try
                {
                    // OrderBy sorts ascending by BeginDateTime and is stable, so appointments with
                    // equal start times keep the order the service returned them in.
                    return _appointmentService.GetAppointments(Context).OrderBy(x => x.BeginDateTime);
                }
                catch (System.Exception ex)
                {
                    return new Response { StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message };
                }
            };
            #endregion
            #region Put
            Put["/{appointmentid}"] = args =>
            {
                try
                {
                    // The appointment id handed to the service comes from the bound request
                    // object, not from args.appointmentid directly.
                    var request = this.Bind<UpdateAppointmentDetailsRequest>();
                    _appointmentService.UpdateAppointment(request.AppointmentId, request.Appointment);
                    return HttpStatusCode.OK;
                }
                catch (System.Exception ex)
                {
                    return new Response { StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message };
                }
            };
            #endregion
            #region Post
            Post["/"] = args =>
            {
                try
                {
                    var request = this.Bind<CreateAppointmentDetailsRequest>();
                    // The service's return value becomes the response body through Nancy's content
                    // negotiation.
                    return _appointmentService.CreateAppointment(request.Appointment);
                }
                catch (System.Exception ex)
                {
                    return new Response { StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message };
                }
            };
            #endregion
            #region Delete
            Delete["/{appointmentid}"] = args =>
            {
                try
                {
                    // args.appointmentid is a dynamic route value; if it can't be converted to
                    // int, the cast throws and the catch below turns it into a 400.
                    _appointmentService.DeleteAppointment((int)args.appointmentid);
                    // Success answers 204 with no body, while Put answers 200.
                    return HttpStatusCode.NoContent;
                }
                catch (System.Exception ex)
                {
                    return new Response { StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message };
                }
            };
            #endregion
        }
    }
}
