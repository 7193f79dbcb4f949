/*
 * For one recipient: the name, local contact ID and the URL for that recipient.
 */
namespace PortalServiceModel.ViewModels
{
    public class RemoteQuestionnaireRequestResponseDTO
    {
        public string RecipientName { get; set; }
        public int LocalContactID { get; set; }
        public string RecipientUrl { get; set; }
    }
}
