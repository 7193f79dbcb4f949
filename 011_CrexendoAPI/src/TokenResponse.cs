/*
 * Shape of the auth endpoint's JSON reply; _Init copies its token field.
 */
namespace CrexendoAPI
{
    public class TokenResponse
    {
        public string token { get; set; }
    }
}
