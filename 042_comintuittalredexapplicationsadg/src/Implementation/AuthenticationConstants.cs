/*
 * Empty internal class with only a parameterless constructor.
 */
namespace com.intuit.talredex.applications.adg.Authentication.Implementation
{
    internal class AuthenticationConstants
    {
        public AuthenticationConstants()
        {
        }
    }
}
