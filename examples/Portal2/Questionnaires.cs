// The example's questionnaire, also used by tests/Portal2.Tests.
using LinqLayer;

namespace Portal2.Example
{
    /// <summary>A questionnaire of one yes/no question whose "yes" leads to a follow-up questionnaire, as the desktop program stores it.</summary>
    public static class Questionnaires
    {
        public static int Save()
        {
            using (var choices = new QuestionnaireChoiceManager())
            using (var questions = new QuestionnaireQuestionManager())
            using (var questionnaires = new QuestionnaireManager())
            using (var links = new QuestionnaireLinkManager(0, QuestionnaireLinkManager.IDTypes.ParentQuestionnaireID))
            {
                QuestionnaireChoice yes = choices.AddNew(), no = choices.AddNew();
                yes.ChoiceTable.fldChoiceData = "{\"Text\":\"Yes\"}";
                no.ChoiceTable.fldChoiceData = "{\"Text\":\"No\"}";
                choices.Save();
                QuestionnaireQuestion question = questions.AddNew(), followUp = questions.AddNew();
                question.QuestionTable.fldQuestionData = "{\"Text\":\"Did you move?\",\"Choices\":[{\"ID\":" + yes.ChoiceTable.fldChoiceID + "},{\"ID\":" + no.ChoiceTable.fldChoiceID + "}]}";
                followUp.QuestionTable.fldQuestionData = "{\"Text\":\"New address?\",\"Choices\":[]}";
                questions.Save();
                Questionnaire main = questionnaires.AddNew(), moving = questionnaires.AddNew();
                main.QuestionnaireTable.fldQuestionnaireData = "{\"Name\":\"Organizer\",\"EntityTypeIDs\":[1],\"Questions\":[{\"ID\":" + question.QuestionTable.fldQuestionID + "}]}";
                moving.QuestionnaireTable.fldQuestionnaireData = "{\"Name\":\"Moving\",\"EntityTypeIDs\":[],\"Questions\":[{\"ID\":" + followUp.QuestionTable.fldQuestionID + "}]}";
                questionnaires.Save();
                var link = links.AddNew().QuestionnaireLinkTable;
                link.fldParentQuestionnaireID = main.QuestionnaireTable.fldQuestionnaireID;
                link.fldOnQuestionID = question.QuestionTable.fldQuestionID;
                link.fldOnAnswerID = yes.ChoiceTable.fldChoiceID;
                link.fldLinkedQuestionnaireID = moving.QuestionnaireTable.fldQuestionnaireID;
                links.Save();
                return main.QuestionnaireTable.fldQuestionnaireID;
            }
        }
    }
}
