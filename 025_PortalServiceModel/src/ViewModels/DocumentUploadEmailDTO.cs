/*
 * Values for an email about an uploaded document: recipient, uploader, firm, tax entity, file
 * name, firm subdomain and upload source.
 */
namespace PortalServiceModel.ViewModels
{
    public class DocumentUploadEmailDTO
    {
        public string destinationEmail { get; set; }
        public string destinationName { get; set; }
        public string uploaderName { get; set; }
        public string firmName { get; set; }
        public string taxEntityName { get; set; }
        public string fileName { get; set; }
        public string firmSubdomain { get; set; }
        public DocumentUploadSource source { get; set; }

        public DocumentUploadEmailDTO() { }
    }
}
