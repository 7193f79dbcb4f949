using PortalServiceModel.ViewModels;
using System;
using PortalServiceModel.Classes;
namespace PortalServiceModel.Classes
{
    public class Admin
    {
        private string _email;
        public string Email 
        { 
            // The getter returns null while no email is set; the setter throws on null.
            get { return _email?.ToLower(); }
            set { _email = value.ToLower(); }
        }
        public string FullName { get; set; }
        public string PasswordHash { get; set; }
    }
}
