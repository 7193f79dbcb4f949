/*
 * Identifies a document by ID and tax entity, and gives its new file name.
 */
namespace PortalServiceModel.ViewModels
{
    public class RenameDocumentDTO
    {
        public int ID { get; set; }
        public int TaxEntity_ID { get; set; }
        public string FileName { get; set; }

        public RenameDocumentDTO()
        {

        }
    }
}
