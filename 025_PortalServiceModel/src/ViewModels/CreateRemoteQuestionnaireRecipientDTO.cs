/*
 * One recipient of a remote questionnaire: a display name and a local contact ID.
 */
namespace PortalServiceModel.ViewModels
{
    public class CreateRemoteQuestionnaireRecipientDTO
    {
        public string RecipientName { get; set; }
        public int LocalContactID { get; set; }

        public CreateRemoteQuestionnaireRecipientDTO() { }
    }
}
