/*
 * Mirrors local appointments as meeting requests on the portal and queues a templated email after
 * each change. CreateRequest refuses a schedule that already has a PortalRequestID; UpdateRequest
 * and DeleteRequest require one. ConfirmRequest only queues the email. Every email carries the
 * same three template keys: contact id, schedule id and portal request id. Unlike the invoice and
 * payment handlers, these emails are queued synchronously inside a unit of work.
 */
using LinqLayer;
using NodaTime;
using cytelor.Data;
using cytelor.Http;
using cytelor.ObjectMapping;
using PortalService.ServiceModel;
using PortalService.ServiceModel.Interfaces;
using System;

namespace cytelor.Business
{
    public class ScheduleRequestObject
    {
        public int Id { get; set; }
        public int UserID { get; set; }
        public Instant Start { get; set; }
        public Duration Duration { get; set; }
        public string Subject { get; set; }
        public bool Confirmed { get; set; }
        public bool Rejected { get; set; }
        public bool Cancelled { get; set; }
        public int Origin { get; set; } //0 means user, 1 means admin, cannot send 1 to the portal
        public int ContactID { get; set; }
        public int EmployeeID { get; set; }
        public int? ScheduleID { get; set; }
    }

    public class ScheduleHandler : IScheduleHandler
    {
        private readonly IHttpClient http;
        private readonly IMappingService mapper;
        private readonly IContactHandler contactHandler;
        private readonly IDbService db;

        public ScheduleHandler(IHttpClient http, IMappingService mapper, IContactHandler contactHandler, IDbService db)
        {
            this.http = http;
            this.mapper = mapper;
            this.contactHandler = contactHandler;
            this.db = db;
        }

        /// <summary>
        /// The new portal id is only set on the schedule object that was passed in; nothing here
        /// saves it.
        /// </summary>
        public void CreateRequest(ISchedule schedule)
        {
            if(schedule.PortalRequestID > 0)
                throw new InvalidOperationException("A meeting request has already been created for this appointment.");

            var request = mapper.Map<CreateScheduleRequestRequest>(schedule);

            // This context is only used to load the contact and resolve its portal user. It is
            // disposed before the POST, so no unit of work stays open during the HTTP call.
            using (var ctx = db.BeginWork())
            {
                var contact = ctx.GetContact(schedule.ContactID);
                var userObject = contactHandler.GetOrAdd(contact);

                request.user_id = userObject.Id;
            }


            // If the POST throws, PortalRequestID keeps its old value and no email is queued.
            var result = http.Post( request );
            
            schedule.PortalRequestID = result.id;

            var templateData = new TemplateData();
            templateData.Add("contact_id", schedule.ContactID);
            templateData.Add("schedule_id", schedule.ScheduleID);
            templateData.Add("schedule_portal_id", schedule.PortalRequestID);
            using (var ctx = db.BeginWork())
            {
                var emailData = ctx.GetEmailData(schedule.ContactID, "contact_id", TemplateTypes.MeetingCreated, templateData);
                EmailHandler.AddToEmailQueue(emailData);
            }
        }

        public void UpdateRequest(ISchedule schedule)
        {
            if(schedule.PortalRequestID == 0)
                throw new InvalidOperationException("This appointment does not have a meeting request associated to it.");

            http.Patch( mapper.Map<UpdateScheduleRequestRequest>( schedule ) ); //the response is unhelpful and not used here

            var templateData = new TemplateData();
            templateData.Add("contact_id", schedule.ContactID);
            templateData.Add("schedule_id", schedule.ScheduleID);
            templateData.Add("schedule_portal_id", schedule.PortalRequestID);
            using (var ctx = db.BeginWork())
            {
                // A schedule marked Cancelled gets the cancellation template; anything else gets
                // the update template.
                var emailData = ctx.GetEmailData(schedule.ContactID, "contact_id", schedule.Cancelled ? TemplateTypes.MeetingCancelled : TemplateTypes.MeetingUpdated, templateData);
                EmailHandler.AddToEmailQueue(emailData);
            }
        }

        public void DeleteRequest(ISchedule schedule)
        {
            if(schedule.PortalRequestID == 0)
                throw new InvalidOperationException("This appointment does not have a meeting request associated to it.");
            
            // The cancellation email is queued only after the delete succeeds. PortalRequestID is
            // not cleared here.
            http.Delete( mapper.Map<DeleteScheduleRequestRequest>(schedule) );

            var templateData = new TemplateData();
            templateData.Add("contact_id", schedule.ContactID);
            templateData.Add("schedule_id", schedule.ScheduleID);
            templateData.Add("schedule_portal_id", schedule.PortalRequestID);
            using (var ctx = db.BeginWork())
            {
                var emailData = ctx.GetEmailData(schedule.ContactID, "contact_id", TemplateTypes.MeetingCancelled, templateData);
                EmailHandler.AddToEmailQueue(emailData);
            }
        }

        /// <summary>
        /// Makes no portal call and does not check PortalRequestID; a value of 0 is put into the
        /// template as is.
        /// </summary>
        public void ConfirmRequest(ISchedule schedule)
        {
            var templateData = new TemplateData();
            templateData.Add("contact_id", schedule.ContactID);
            templateData.Add("schedule_id", schedule.ScheduleID);
            templateData.Add("schedule_portal_id", schedule.PortalRequestID);
            using (var ctx = db.BeginWork())
            {
                var emailData = ctx.GetEmailData(schedule.ContactID, "contact_id", TemplateTypes.MeetingConfirmed, templateData);
                EmailHandler.AddToEmailQueue(emailData);
            }
        }
    }
}
