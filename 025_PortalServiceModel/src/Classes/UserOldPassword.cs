/*
 * Keeps the hash of a password a user had before, tied to the user and to a lower-cased email.
 */
using System;

namespace PortalServiceModel.Classes
 {
    public class UserOldPassword
    {
        public int ID { get; set; }
        private string _userEmail;
        public string UserEmail 
        { 
            // There is no null check on either accessor, so UserEmail must be set before it is
            // read.
            get { return _userEmail.ToLower(); }
            set { _userEmail = value.ToLower(); }
        }
        public string PasswordHash { get; set; }

        public User User { get; set; }
    }
}
