/*
 * Description and ID for a document category to create.
 */
namespace PortalServiceModel.ViewModels
{
    public class CreateDocumentCategoryDTO
    {
        public string Description { get; set; }
        public int ID { get; set; }

        public CreateDocumentCategoryDTO() { }
    }
}
