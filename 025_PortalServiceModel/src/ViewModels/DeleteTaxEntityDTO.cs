/*
 * Carries only the ID of the tax entity to delete.
 */
namespace PortalServiceModel.ViewModels
{
    public class DeleteTaxEntityDTO
    {
        public int ID { get; set; }

        public DeleteTaxEntityDTO() { }
    }
}
