/*
 * Joins a remote questionnaire with one recipient's request: questionnaire text, firm, contact,
 * UuID, recipient name, completion state and attached file.
 */
namespace PortalServiceModel.ViewModels
{
    public class RemoteQuestionnaireDTO
    {
        public int RemoteQuestionnaireID { get; set; }
        public string Questionnaire { get; set; }
        public int RemoteQuestionnaireRequestID { get; set; }
        public long FirmAccountNumber { get; set; }
        public string FirmName { get; set; }
        public int LocalContactID { get; set; }
        public string UuID { get; set; }
        public string RecipientName { get; set; }
        public bool Completed { get; set; }
        public string FileName { get; set; }
        /// <summary>
        /// FileSize is a double, and its unit is not fixed here.
        /// </summary>
        public double FileSize { get; set; }
    }
}
