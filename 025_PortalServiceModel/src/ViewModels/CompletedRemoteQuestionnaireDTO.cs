/*
 * Carries a finished questionnaire's results string, keyed by firm account, local contact ID and
 * UuID.
 */
namespace PortalServiceModel.ViewModels
{
    public class CompletedRemoteQuestionnaireDTO
    {
        public long FirmAccountNumber { get; set; }
        public int LocalContactID { get; set; }
        public string UuID { get; set; }
        public string Results { get; set; }

        public CompletedRemoteQuestionnaireDTO() { }
    }
}
