/*
 * Declares read access to questionnaire data: one questionnaire by ID, all questions and choices,
 * and the links under a parent questionnaire.
 */
using LinqLayer;
using System.Collections.Generic;

namespace Portal2.Services
{
    public interface ILinqlayerDBService
    {
        QuestionnaireObject GetQuestionnaire(int questionnaireID);
        IList<QuestionObject> GetQuestions();
        IList<ChoiceObject> GetChoices();

        IList<QuestionnaireLinkDetails> GetQuestionnaireLinks(int parentQuestionnaireID);
    }
}
