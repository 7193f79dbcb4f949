/*
 * Declares the appointment store operations: adding single, batch and recurring appointments,
 * reading them by ID, preparer, client plus tax module, or date range, single-field lookups by
 * appointment ID, existence checks, and update and delete.
 */
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.AppointmentDB;

using System;
using System.Collections.Generic;

namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces.AppointmentDB
{
    /// <summary>
    /// Service interface for Appointments DB operations
    /// </summary>
    public interface IAppointmentService
    {
       /// <summary>
       /// Only the single add returns an AppointmentDto; the batch and recurring adds return
       /// nothing.
       /// </summary>
       AppointmentDto AddAppointment(AppointmentDto appointmentDto);
       void AddAppointments(List<AppointmentDto> appointmentDtos);
       /// <summary>
       /// Saves the occurrence list together with one recurring rule; each AppointmentDto has a
       /// RecurringDetailID field that carries this link.
       /// </summary>
       void AddRecurringAppointment(List<AppointmentDto> appointmentDtos, RecurringDetailDto recurringDetailDto);
       void DeleteAppointment(int appointmentID);
       /// <summary>
       /// Keyed by the recurring detail ID, not by an appointment ID.
       /// </summary>
       void DeleteRecurringAppointment(int recurringDetailID);
       /// <summary>
       /// Neither this method nor HasAnyOldAppointment takes a cutoff date, so what counts as old
       /// is fixed inside the implementation.
       /// </summary>
       void DeleteOldAppointments();
       AppointmentDto GetAppointmentByID(int appointmentID);
       List<AppointmentCacheDto> GetAppointmentCache();
       List<AppointmentDto> GetAppointmentsByPreparerID(int preparerID);
       List<AppointmentDto> GetAppointmentsByPreparerIDs(List<int> preparerIDs);
       List<AppointmentDto> GetAppointmentsByClientIDAndTaxModule(string clientID, int taxModule);
       List<AppointmentDto> GetAllAppointments();
       List<AppointmentDto> GetAppointmentsByDateRangeAndPreparerID(DateTime startDate, DateTime endDate, int preparerID);
       List<AppointmentDto> GetAppointmentsByDateRangeAndPreparerIDs(DateTime startDate, DateTime endDate, List<int> preparerIDs);
       List<AppointmentDto> GetAllAppointmentsByDateRange(DateTime startDate, DateTime endDate);
       List<string> GetAppointmentLocations();
       DateTime GetAppointmentDateTimeByID(int appointmentID);
       string GetAppointmentLocationByID(int appointmentID);
       int GetAppointmentPreparerByID(int appointmentID);
       int GetSoonestAppointmentIDByClientIDAndTaxModule(string clientID, int taxModule);
       List<AppointmentCacheDto> GetAllSoonestAppointmentsByTaxModule(int taxModule);
       bool HasDateAnyAppointment(DateTime dateTime);
       bool HasDateAnyAppointmentByPreparerID(DateTime dateTime, int preparerID);
       bool HasAnyOldAppointment();
       void UpdateAppointment(AppointmentDto appointmentDto);
    }
}
