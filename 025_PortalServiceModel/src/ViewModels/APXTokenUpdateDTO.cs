/*
 * Request body carrying a single APX token string to update.
 */
namespace PortalServiceModel.ViewModels
{
    public class APXTokenUpdateDTO
    {
        public string ApxToken { get; set; }

        public APXTokenUpdateDTO() { }

    }
}
