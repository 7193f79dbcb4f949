/*
 * Holds a pending password-reset token for a user, with its UTC expiry and the user's lower-cased
 * email.
 */
using System;

namespace PortalServiceModel.Classes
{
    public class UserPasswordReset
    {
        private string _userEmail;
        public string UserEmail 
        { 
            // Both accessors lower-case without a null check, so UserEmail must be set before it
            // is read.
            get { return _userEmail.ToLower(); }
            set { _userEmail = value.ToLower(); }
        }

        public string Token { get; set; }

        public DateTime ExpireTokenUTC { get; set; }

        public User User { get; set; }
    }
}
