/*
 * The ID and description of a document category.
 */
namespace PortalServiceModel.ViewModels
{
    public class DocumentCategoryDTO
    {
        public string Description { get; set; }
        public int ID { get; set; }

        public DocumentCategoryDTO() { }
    }
}
