/*
 * One recipient's questionnaire request: firm and contact, the linked questionnaire ID, UuID,
 * recipient name, completion flag, and file name and size.
 */
namespace PortalServiceModel.ViewModels
{
    public class RemoteQuestionnaireRequestDTO
    {
        public int ID { get; set; }
        public long FirmAccountNumber { get; set; }
        public int LocalContactID { get; set; }
        public int RemoteQuestionnaireID { get; set; }
        public string UuID { get; set; }
        public string RecipientName { get; set; }
        public bool Completed { get; set; }
        public string FileName { get; set; }
        public double FileSize { get; set; }
    }
}
