/*
 * A questionnaire preview: its ID, firm account, a Guid string and its JSON content.
 */
namespace PortalServiceModel.ViewModels
{
    public class QuestionnairePreviewDTO
    {
        public int ID { get; set; }
        public long FirmAccountNumber { get; set; }
        public string Guid { get; set; }
        public string Json { get; set; }
    }
}
