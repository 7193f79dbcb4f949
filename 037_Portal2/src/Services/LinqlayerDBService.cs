/*
 * Reads questionnaire data through the LinqLayer managers and returns the deserialized objects.
 * Each method opens a manager, copies what it needs into a plain object or list, and disposes the
 * manager before returning, so callers never hold an open manager.
 */
using LinqLayer;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Portal2.Services
{
    public class LinqlayerDBService : ILinqlayerDBService
    {
        public LinqlayerDBService()
        {
        }

        public QuestionnaireObject GetQuestionnaire(int questionnaireID)
        {
            using (QuestionnaireManager manager = new QuestionnaireManager(questionnaireID))
            {
                // If no questionnaire matches, FirstOrDefault yields null and reading Deserialized
                // throws a NullReferenceException.
                return manager.FirstOrDefault().Deserialized;
            }
        }

        public IList<QuestionObject> GetQuestions()
        {
            List<QuestionObject> result = new List<QuestionObject>();
            using (QuestionnaireQuestionManager manager = new QuestionnaireQuestionManager())
            {
                foreach (QuestionnaireQuestion question in manager)
                {
                    result.Add(question.Deserialized);
                }
            }
            return result;
        }

        public IList<ChoiceObject> GetChoices()
        {
            List<ChoiceObject> result = new List<ChoiceObject>();
            using (QuestionnaireChoiceManager manager = new QuestionnaireChoiceManager())
            {
                foreach (QuestionnaireChoice choice in manager)
                {
                    result.Add(choice.Deserialized);
                }
            }
            return result;
        }

        public IList<QuestionnaireLinkDetails> GetQuestionnaireLinks(int parentQuestionnaireID)
        {
            List<QuestionnaireLinkDetails> result = new List<QuestionnaireLinkDetails>();
            using (QuestionnaireLinkManager manager = new QuestionnaireLinkManager(parentQuestionnaireID, QuestionnaireLinkManager.IDTypes.ParentQuestionnaireID))
            {
                foreach (QuestionnaireLink link in manager)
                {
                    // Each link is reduced to its triggering question, its triggering answer and
                    // the questionnaire it points to.
                    result.Add(new QuestionnaireLinkDetails(link.OnQuestionID, link.OnAnswerID, link.LinkedQuestionnaireID));
                }
            }
            return result;
        }
    }

    public class QuestionnaireNotFoundException : Exception
    {
        /// <summary>
        /// The message carries the requested ID so the failing lookup can be found in logs.
        /// </summary>
        public QuestionnaireNotFoundException(int id) : base(string.Format("The Questionnaire with the ID '{0}' could not be found.", id))
        {
        }
    }
}
