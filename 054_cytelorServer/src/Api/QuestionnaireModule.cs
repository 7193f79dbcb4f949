/*
 * Serves, as JSON text, the questionnaire that applies to a contact's entity type. GET
 * /questionnaire/{user_id} looks up fldEntityTypeID for the contact, asks the questionnaire
 * handler which questionnaire serves that type, and serializes it. It returns 204 NoContent when
 * any of these steps yields 0 or empty text.
 */
using Common.Logging;
using Nancy;
using Nancy.ModelBinding;
using cytelor.Business;
using cytelor.Data;
using cytelor.ObjectMapping;
using cytelor.Server.Infrastructure;
using System.Text;

namespace cytelor.Server.Api
{
    public class QuestionnaireModule : NancyModule
    {
        private readonly INancyUtility util;
        private readonly IMappingService mapper;
        private readonly IDbService dbService;
        private readonly IModelHandler model;
        private readonly IPortalQuestionnaireHandler questionnaireHandler;

        public QuestionnaireModule(
            INancyUtility util,
            IMappingService mapper,
            IDbService dbService,
            IPortalQuestionnaireHandler questionnaireHandler) {

            this.util = util;
            this.mapper = mapper;
            this.dbService = dbService;
            this.model = util.GetModelHandler(this);
            this.questionnaireHandler = questionnaireHandler;

            Get["/questionnaire/{user_id:int}"] = c => GetQuestionnaire(c.user_id);
        }

        public dynamic GetQuestionnaire(int user_id) {
            var response = string.Empty;

            int contactType = 0;
            // The unit of work is disposed as soon as the type id is read; the handler calls that
            // follow run outside it.
            using (util.BeginWork(Context)) {
                contactType = dbService.Lookup<int>("fldEntityTypeID", "tblContacts", $"fldContactID = {user_id}");
            }

            // A type id of 0 ends the request before the handler is consulted.
            if (contactType == 0) return HttpStatusCode.NoContent;

            var questionnaireId = questionnaireHandler.GetQuestionnaireForEntityType(contactType);

            if (questionnaireId == 0) return HttpStatusCode.NoContent;

            response = questionnaireHandler.Serialize(questionnaireId);
            
            if (string.IsNullOrEmpty(response)) return HttpStatusCode.NoContent;

            // The serialized text is written out as ASCII bytes under the content type text/json.
            return new Response { ContentType = "text/json", Contents = s => { s.Write(Encoding.ASCII.GetBytes(response), 0, response.Length); } };
        }
    }
}
