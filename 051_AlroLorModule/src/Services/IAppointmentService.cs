using System;
using System.Linq;
using System.Linq.Expressions;
using System.Collections.Generic;
using AlroLor.Module.Models;
using LinqLayer;
using AlneBex.DAL.Repositories;
using Microsoft.Exchange.WebServices.Data;
using AlroLor.Module.Data_Classes;
using AutoMapper;
using Common.Logging;
using AlneBex.DAL.Optimizations;

namespace AlroLor.Module.Services
{
    public interface IAppointmentService
    {
        List<AppointmentModel> GetAppointments(Func<Schedule, bool> predicate = null);
        AppointmentModel GetAppointment(Func<Schedule, bool> predicate);
        int CreateAppointment(EmployeeModel employee, string contactName);
        tblScheduleRepeat CreateRepeatRecord();
        RepeatingGroup CreateRepeatingOTAppointments(EmployeeModel employee, string contactName, tblScheduleRepeat newRepeatRecord, EWSAppointmentModel ewsMasterAppointment, List<EWSRecurrenceException> ewsExceptions);
        void UpdateAppointment(int appointmentID, object appointmentDetails, OMXUtility.AppointmentType appointmentType);
        void UpdateRepeatingGroup(ExchangeService exchangeService, EmployeeModel employee, string contactName, RepeatingGroup otRepeatGroup, EWSAppointmentModel ewsMasterAppointment, List<EWSRecurrenceException> ewsExceptions);
        void DeleteAppointment(int scheduleID);
        void DeleteRepeatAppointments(int repeatID);
    }
}
