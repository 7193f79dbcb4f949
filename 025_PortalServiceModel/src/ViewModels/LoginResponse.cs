/*
 * Login result: role type, token string and token expiration time.
 */
using System;

namespace PortalServiceModel.ViewModels
{
    public class LoginResponse
    {
        public string RoleType { get; set; }
        public string Token { get; set; }
        public DateTime Expiration { get; set; }

    }
}
