/*
 * Exposes the JWT audience and issuer from app settings, read afresh on each access; a missing key
 * gives null.
 */
using System.IdentityModel.Tokens.Jwt;
using System.Security.Claims;
using System.Configuration;

namespace OTAPI.Module.Security
{
    public class SecureAccessPolicy
    {
        public static string JWTAudience
        {
            get { return ConfigurationManager.AppSettings["OT_API_JWTAudience"]; }
        }

        public static string JWTIssuer
        {
            get { return ConfigurationManager.AppSettings["OT_API_JWTIssuer"]; }
        }
    }
}
