/*
 * Builds one JSON document for a questionnaire and every questionnaire reachable through its
 * links, then posts it to the portal. The portal either sends it to recipients or returns a
 * preview URL. Serialize works through linked ids in a list that grows as links are found, opening
 * a fresh unit of work for each id. GetQuestionnaireForEntityType finds the local questionnaire
 * published for an entity type.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using cytelor.Http;
using PortalService.ServiceModel.Interfaces;
using PortalService.ServiceModel;
using cytelor.Data;
using LinqLayer;
using Newtonsoft.Json;

namespace cytelor.Business
{
    public class QuestionnaireNotFoundException : Exception
    {
        /// <summary>
        /// Thrown by GetPreviewURL with the questionnaire id in the message.
        /// </summary>
        public QuestionnaireNotFoundException(int id) : base(string.Format("The Questionnaire with the ID '{0}' could not be found.", id)) { }
    }

    public class PortalQuestionnaireHandler : IPortalQuestionnaireHandler
    {
        private readonly IDbService db;
        private readonly IHttpClient http;
        public PortalQuestionnaireHandler(IDbService db, IHttpClient http)
        {
            this.db = db;
            this.http = http;
        }

        public List<RemoteQuestionnaireRecipientCreationResult> SendRemoteQuestionnaireRequest(int questionnaireID, List<RemoteQuestionnaireRecipientInformation> contactInfo)
        {
            // The questionnaire JSON and all recipients go in a single POST; the returned list is
            // the portal's result for each recipient.
            return http.Post<List<RemoteQuestionnaireRecipientCreationResult>>(new RemoteQuestionnaireRequest
            {
                questionnaire = Serialize(questionnaireID),
                recipients = contactInfo.ToArray()
            });
        }

        public string GetPreviewURL(int questionnaireID)
        {
            var serializedData = Serialize(questionnaireID);
            if (string.IsNullOrWhiteSpace(serializedData))
                throw new QuestionnaireNotFoundException(questionnaireID);
            return http.Post<string>(new GenerateQuestionnairePreviewRequest { serialized_data = serializedData });
        }

        /// <summary>
        /// Returns 0 when no questionnaire lists the entity type. If several do, the first one
        /// GetQuestionnaires yields is used.
        /// </summary>
        public int GetQuestionnaireForEntityType(int entityTypeID)
        {
            //there can only be a single questinnaire for publication per entity type
            int result = 0;
            using (var context = db.BeginWork())
            {
                var questionnaire = context.GetQuestionnaires().Where(x => x.EntityTypeIDs.Contains(entityTypeID)).FirstOrDefault();
                if (questionnaire != null)
                    result = questionnaire.ID;
            }
            return result;
        }

        /// <summary>
        /// The output has the shape
        /// {"questionnaires":[{"links":…,"choices":…,"questions":…,"questionnaire":…},…]}, with
        /// entries in the order their ids were queued.
        /// </summary>
        public string Serialize(int questionnaireID)
        {
            List<int> LinkedQuestionnaireIDs = new List<int>() { questionnaireID };
            StringBuilder data = new StringBuilder("{\"questionnaires\":[");
            // Count is read again on every pass, so ids added during the loop are processed too.
            // Example: 1 links to 2 and 3, and 2 links back to 1. The list becomes [1,2,3], 1 is
            // not queued twice, and the loop ends after three passes.
            for (int loopIndex = 0; loopIndex < LinkedQuestionnaireIDs.Count; loopIndex++)
            {
                var qid = LinkedQuestionnaireIDs[loopIndex];
                IEnumerable<QuestionnaireObject> questionnaires;
                IEnumerable<QuestionObject> questions;
                IEnumerable<ChoiceObject> choices;
                List<QuestionnaireLinkDetails> links;
                using (IDbContext context = db.BeginWork())
                {
                    questionnaires = context.GetQuestionnaires();
                    questions = context.GetQuestions();
                    choices = context.GetChoices();
                    // Every link is serialized, also to ones already listed; the check below keeps
                    // child questionnaires which contain themselves as a child from being added again.
                    links = context.GetQuestionnaireLinks(qid).ToList();
                }
                //add new child questionnaires to the 'LinkedQuestionnaireIDs'. The for loop will keep going until all children qustionnaires
                //are processed and then there are no more new questionnaires to add. 
                foreach (var link in links)
                {
                    if (LinkedQuestionnaireIDs.Contains(link.LinkedQuestionnaireID))
                        continue;
                    LinkedQuestionnaireIDs.Add(link.LinkedQuestionnaireID);
                }

                // A missing questionnaire is skipped with no entry; a trailing comma left by
                // this is removed after the loop.
                var questionnaire = questionnaires.Where(x => x.ID == qid).FirstOrDefault();
                IEnumerable<QuestionObject> Questions = null;
                IEnumerable<ChoiceObject> Choices = null;
                List<int> choiceIDs = new List<int>();
                if (questionnaire != null)
                {
                    // Only questions whose ids the questionnaire lists are kept. Choices are then
                    // taken from the choice ids on those questions.
                    Questions = questions.Where(x => questionnaire.Questions.Any(y => y.ID == x.ID)).ToList();
                    foreach (var question in Questions)
                        choiceIDs.AddRange(question.Choices.Select(x => x.ID));
                    Choices = choices.Where(x => choiceIDs.Contains(x.ID)).ToList();

                    data.Append("{\"links\":");
                    data.Append(JsonConvert.SerializeObject(links, Newtonsoft.Json.Formatting.None) + ",");
                    data.Append("\"choices\":" + JsonConvert.SerializeObject(Choices, Newtonsoft.Json.Formatting.None) + ",");
                    data.Append("\"questions\":" + JsonConvert.SerializeObject(Questions, Newtonsoft.Json.Formatting.None) + ",");
                    data.Append("\"questionnaire\":" + JsonConvert.SerializeObject(questionnaire, Newtonsoft.Json.Formatting.None) + "}");
                    // This pass's links are queued before this check, so a comma is written
                    // exactly when another id is still waiting.
                    if (loopIndex != LinkedQuestionnaireIDs.Count - 1)
                        data.Append(",");
                }
            }
            if (data[data.Length - 1] == ',')
                data.Length--;
            // With no entries at all the result is {"questionnaires":[]}.
            data.Append("]}");
            return data.ToString();
        }
    }
}
