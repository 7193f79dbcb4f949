/*
 * Declares appointment operations: a list for a request context, create, and update and delete by
 * integer id. It also declares LinqLayer.Schedule rows for a time window and company id, and an
 * AppointmentModel-in, AppointmentModel-out call that also takes the context.
 */
using System.Collections.Generic;
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Appointment;
using Nancy;
using System;

namespace OTAPI.Module.Services.Appointment
{
  public interface IAppointmentService
  {
    IList<AppointmentModel> GetAppointments(NancyContext context);

    void UpdateAppointment(int appointmentId, AppointmentModel appointmentDetails);

    AppointmentModel CreateAppointment(AppointmentModel appointmentDetails);

    void DeleteAppointment(int appointmentId);

    IList<LinqLayer.Schedule> GetDeltaAppointmentsFromRepository(IScheduleRepository scheduleRepository, DateTime deltaBeginDelta, DateTime deltaEndDate, int companyId);

    AppointmentModel IncludeAdditionalPropertiesForAppointment(NancyContext context, AppointmentModel appointment);
  }
}
