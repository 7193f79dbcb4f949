/*
 * Questionnaire contracts: posting results for a scheduled questionnaire, and creating remote
 * recipients for a questionnaire, which returns each recipient's id and URL. The last contract
 * posts remote results without authorization, keyed by company, reference and uuid in the body.
 */
using PortalService.ServiceModel.Interfaces;
using System.Collections.Generic;

namespace PortalService.ServiceModel
{
    #region Requests
    [HttpContract("/me/questionnaire/results", HttpMethods.Post)]
    public class QuestionnaireResults : IPost<string>
    {
        public int id { get; set; }
        public int schedule_id { get; set; }
        public string results { get; set; }
    }

    public class RemoteQuestionnaireRecipientCreationResult
    {
        public string recipient_name { get; set; }
        public int recipient_id { get; set; }
        public string recipient_url { get; set; }
    }

    public class RemoteQuestionnaireRecipientInformation
    {
        public string recipient_name { get; set; }
        public int reference_id { get; set; }
    }

    /// <summary>
    /// The reply is a list of creation results; the recipients are sent as an array of name and
    /// reference id pairs.
    /// </summary>
    [HttpContract("/me/questionnaire/remote", HttpMethods.Post, RequiresAuthorization = true)]
    public class RemoteQuestionnaireRequest : IPost<List<RemoteQuestionnaireRecipientCreationResult>>
    {
        public RemoteQuestionnaireRecipientInformation[] recipients { get; set; }
        public string questionnaire { get; set; }
    }

    [HttpContract("/me/questionnaire/remote/results", HttpMethods.Post, RequiresAuthorization = false)]
    public class RemoteQuestionnaireResults : IPost<string>
    {
        public int company_id { get; set; }
        public int reference_id { get; set; }
        public string uuid { get; set; }
        public string results { get; set; }

    }
    #endregion
}
