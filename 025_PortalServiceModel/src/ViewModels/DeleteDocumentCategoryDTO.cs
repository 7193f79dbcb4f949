/*
 * Carries only the ID of the document category to delete.
 */
namespace PortalServiceModel.ViewModels
{
    public class DeleteDocumentCategoryDTO
    {
        public int ID { get; set; }

        public DeleteDocumentCategoryDTO() { }
    }
}
