/*
 * Tax entity and document IDs that together identify one document.
 */
namespace PortalServiceModel.ViewModels
{
    public class GetDocumentDTO
    {
        public int TaxEntity_ID { get; set; }
        public int Document_ID { get; set; }

        public GetDocumentDTO()
        {

        }
    }
}
