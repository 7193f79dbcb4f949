/*
 * Handles queued messages labelled /email_request/. The JSON body becomes an EmailRequest, whose
 * reference id, reference object, template type and parameters are used inside a database unit of
 * work to build an email template; the template is then sent and the message completed.
 */
using System.Collections.Generic;
using Newtonsoft.Json;
using LinqLayer;
using cytelor.Data;
using PortalService.ServiceModel;

namespace cytelor.Server.Messaging
{
    public class EmailRequestQueueHandler : IBrokeredMessageHandler
    {
        private readonly IEmailStreamer emailStreamer;
        private readonly IDbService db;

        public EmailRequestQueueHandler(IDbService db, IEmailStreamer emailStreamer)
        {
            this.db = db;
            this.emailStreamer = emailStreamer;
        }
        public bool Handle(BrokeredWrapper wrapper)
        {
            // Other labels return false and leave the message uncompleted.
            if (wrapper.Message.Label != "/email_request/")
                return false;
            var request = JsonConvert.DeserializeObject<EmailRequest>(wrapper.Body);
            var template = GetTemplate(request);
            emailStreamer.SendEmailTemplate(template);
            // Completion comes last, so a failure while building or sending throws before the
            // message is completed.
            wrapper.Message.Complete();
            return true;
        }
        private ITemplate GetTemplate(EmailRequest request)
        {
            using (var ctx = db.BeginWork())
            {
                // parameters must hold a Dictionary<string, object> at runtime, or the cast
                // throws.
                return ctx.GetEmailTemplate(ctx.GetEmailData(request.reference_id, request.reference_object, request.template_type, (Dictionary<string, object>)request.parameters));
            }
        }
    }
}
