/*
 * Tracks one questionnaire sent on a firm's behalf to a local contact: which questionnaire, its
 * UuID, the recipient name, whether it is completed, and an attached file's name and size.
 */
namespace PortalServiceModel.Classes
{
    public class RemoteQuestionnaireRequest
    { 
        public int ID { get; set; }
        public long FirmAccountNumber {get; set;}
        public int LocalContactID { get; set; }
        public int RemoteQuestionnaireID { get; set; }
        public string UuID { get; set; }
        public string RecipientName { get; set; }
        public bool Completed { get; set; }
        public string FileName { get; set; }
        public double FileSize { get; set; }
    }
}
