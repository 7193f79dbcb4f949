/*
 * Metadata for a new document attached to a tax entity, with an optional category, year and
 * project.
 */
namespace PortalServiceModel.ViewModels
{
    public class CreateDocumentDTO
    {
        public int TaxEntity_ID { get; set; }   
        /// <summary>
        /// Nullable, like Year and Project_ID, so each of these can be left absent.
        /// </summary>
        public int? DocumentCategory_ID { get; set; }
        public string FileName { get; set; }
        public string MediaType { get; set; }
        public bool IsUploading { get; set; }
        /// <summary>
        /// These flags are plain bools and stay false unless they are set.
        /// </summary>
        public bool SkipEmail { get; set; }
        public bool Autodownload { get; set; }
        public int? Year { get; set; }
        public int? Project_ID { get; set; }

        public CreateDocumentDTO()
        {

        }
    }
}
