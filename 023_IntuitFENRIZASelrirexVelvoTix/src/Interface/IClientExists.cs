/*
 * A single-method interface marked InterfaceIsIUnknown, so COM clients reach it only through the
 * vtable and not through IDispatch late binding.
 */
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown)]
    [GuidAttribute("6540B1B7-E8A0-4336-8E57-B255AD81A6D5")]
    public interface IClientExists
    {
        bool DoesClientExist(string clientNumber);
    }
}
