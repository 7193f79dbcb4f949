/*
 * Holds serialized questionnaire data for a preview.
 */
namespace PortalServiceModel.ViewModels
{
    public class CreateQuestionnairePreviewDTO
    {
        public string SerializedData { get; set; }
    }
}
