/*
 * Replacement document metadata keyed by ID and tax entity, where category, project and year are
 * nullable.
 */
namespace PortalServiceModel.ViewModels
{
    public class UpdateDocumentDTO
    {
        public int ID { get; set; }
        public int TaxEntity_ID { get; set; }
        public int? DocumentCategory_ID { get; set; }
        public string FileName { get; set; }
        public string MediaType { get; set; }
        public int? Project_ID { get; set; }
        public int? Year { get; set; }

        public UpdateDocumentDTO()
        {

        }
    }
}
