/*
 * Exposes AuthServer as a constant whose string value is AuthenticationBaseUri.
 */
namespace AlneBex.ServiceModel.WebRoles
{
    public static class IXTEVEXWebRoles
    {
        public const string AuthServer = "AuthenticationBaseUri";
    }
}
