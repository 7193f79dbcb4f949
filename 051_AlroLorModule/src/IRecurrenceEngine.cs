/*
 * Declares how appointments are split into repeating groups, keyed by int, and turned into
 * recurrence models. GetInterval gives an interval for a list of events and a recurrence type, or
 * null. Six builder methods each take the events and an interval and produce a model: yearly,
 * yearly nth, monthly, monthly nth, daily and weekly.
 */
using System.Collections.Generic;
using static AlroLor.Module.OMXUtility;
using AlroLor.Module.Data_Classes;
using AlroLor.Module.Models;

namespace AlroLor.Module
{
    public interface IRecurrenceEngine
    {
        Dictionary<int, RepeatingGroup> GetRepeatingGroups(List<AppointmentModel> repeatingAppointments);
        int? GetInterval(List<AppointmentModel> events, RecurrenceType type);
        RecurrenceModel GetYearlyRecurrenceModel(List<AppointmentModel> events, int interval);
        RecurrenceModel GetYearNthRecurrenceModel(List<AppointmentModel> events, int interval);
        RecurrenceModel GetMonthlyRecurrenceModel(List<AppointmentModel> events, int interval);
        RecurrenceModel GetMonthNthRecurrenceModel(List<AppointmentModel> events, int interval);
        RecurrenceModel GetDailyRecurrenceModel(List<AppointmentModel> events, int interval);
        RecurrenceModel GetWeeklyRecurrenceModel(List<AppointmentModel> events, int interval);
    }
}
