/*
 * Detail changes for one document: file name, optional category, year and project, and the
 * autodownload flag. BatchUpdateDocumentDetailsDTO groups these into batches.
 */
namespace PortalServiceModel.ViewModels
{
    public class UpdateDocumentDetailsDTO
    {
        public int TaxEntity_ID { get; set; }
        public int Document_ID { get; set; }
        public string Filename { get; set; }
        public int? DocumentCategory_ID { get; set; }
        public bool Autodownload { get; set; }
        public int? Year { get; set; }
        public int? Project_ID { get; set; }

        public UpdateDocumentDetailsDTO()
        {

        }
    }
}
