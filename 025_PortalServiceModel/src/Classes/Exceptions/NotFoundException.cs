/*
 * Signals a missing item, adding nothing beyond BaseException except its own type.
 */
namespace PortalServiceModel.Classes.Exceptions
{
    public class NotFoundException: BaseException
    {
        public NotFoundException(string title) : base(title)
        {
            
        }
      
    }
}
