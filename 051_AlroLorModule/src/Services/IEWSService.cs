using AutoMapper;
using Common.Logging;
using Microsoft.Exchange.WebServices.Data;
using AlroLor.Module.Data_Classes;
using AlroLor.Module.Models;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Threading;
using static AlroLor.Module.OMXUtility;
using AppointmentType = Microsoft.Exchange.WebServices.Data.AppointmentType;

namespace AlroLor.Module.Services
{
    public interface IEWSService
    {
        PullSubscription CreatePullSubscription(ExchangeService exchangeService, List<FolderId> foldersToSubscribeTo, string watermark, EventType[] eventTypesToSubscribeTo);
        List<ItemEvent> GetSubscriptionEvents(PullSubscription pullSubscription);
        List<EWSContactModel> GetEWSContacts(ExchangeService exchangeService, FolderId folderToSearch, SearchFilter searchFilter = null);
        EWSContactModel GetEWSContact(ExchangeService exchangeService, string ewsUniqueID);
        List<EWSAppointmentModel> GetEWSAppointments(ExchangeService exchangeService, FolderId folderToSearch, SearchFilter searchFilter = null);
        List<EWSAppointmentModel> GetEWSRecurringAppointments(ExchangeService exchangeService, FolderId folderToSearch, DateTime startDate, DateTime endDate);
        EWSAppointmentModel GetEWSAppointment(ExchangeService exchangeService, string ewsUniqueID);
        EWSAppointmentModel GetEWSMasterAppointment(ExchangeService exchangeService, string ewsUniqueID);
        Appointment GetEWSAppointmentOccurence(ExchangeService exchangeService, FolderId calendarFolderToSync, DateTime startDate, string masterUniqueID);
        List<EWSRecurrenceException> GetEWSRecurrenceExceptionsWithUniqueID(ExchangeService exchangeService, string ewsMasterUniqueID);
        EWSAppointmentModel GetLastRemainingOccurrence(EWSAppointmentModel ewsMaster, List<EWSRecurrenceException> ewsExceptions, ExchangeService exchangeService, FolderId calendarFolderToSync);
        int GetNumberOfOccurrences(ExchangeService exchangeService, FolderId calendarFolderToSync, string ewsMasterUniqueID);
        List<EWSEmailModel> GetEWSEmails(ExchangeService exchangeService, List<string> inboxFoldersToSync, List<string> sentFoldersToSync, SearchFilter searchFilter);
        List<EWSTaskModel> GetEWSTasks(ExchangeService exchangeService, FolderId folderToSearch, SearchFilter searchFilter = null);
        EWSTaskModel GetEWSTask(ExchangeService exchangeService, string ewsUniqueID);
        void CreateNewEWSContact(ExchangeService exchangeService, FolderId contactFolderToSync, object sourceContact, OMXUtility.ContactType contactType);
        string CreateNewEWSAppointment(ExchangeService exchangeService, FolderId calendarFolderToSync, object sourceAppointment, OMXUtility.AppointmentType appointmentType);
        string CreateNewEWSAppointmentSeries(ExchangeService exchangeService, FolderId calendarFolderToSync, RepeatingGroup repeatingGroup);
        void CreateNewEWSTask(ExchangeService exchangeService, EmployeeModel employee, object sourceTask, OMXUtility.TaskType taskType);
        void UpdateEWSContact(ExchangeService exchangeService, FolderId contactFolderToSync, string ewsUniqueID, object sourceContact, OMXUtility.ContactType contactType);
        void UpdateEWSAppointment(ExchangeService exchangeService, FolderId calendarFolderToSync, string ewsUniqueID, AppointmentModel sourceAppointment);
        void UpdateEWSAppointmentSeries(ExchangeService exchangeService, FolderId calendarFolderToSync, RepeatingGroup otRepeatingGroup, string ewsUniqueID);
        void UpdateEWSTask(ExchangeService exchangeService, EmployeeModel employee, string ewsUniqueID, object sourceTask, OMXUtility.TaskType taskType);
        void DeleteEWSContact(ExchangeService exchangeService, string ewsUniqueID);
        void DeleteEWSAppointment(ExchangeService exchangeService, string ewsUniqueID);
        void DeleteEWSEmail(ExchangeService exchangeService, string ewsUniqueID);
        void DeleteEWSTask(ExchangeService exchangeService, string ewsUniqueID);
        byte[] GetExchangeContactPicture(ExchangeService exchangeService, string ewsUniqueID, int? otContactImageSource);
        void SetEWSContactOTLinkID(ExchangeService exchangeService, string ewsUniqueID, string otLinkID);
        void SetEWSAppointmentOTLinkID(ExchangeService exchangeService, string ewsUniqueID, string otLinkID);
        void SetEWSTaskOTLinkID(ExchangeService exchangeService, string ewsUniqueID, string otLinkID);
    }
}
