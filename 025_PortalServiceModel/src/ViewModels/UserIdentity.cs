using PortalServiceModel.Classes;
using System.Security.Principal;

namespace PortalServiceModel.ViewModels
{
    /// <summary>
    /// Identity built for a logged-in admin or firm user. IsAuthenticated is always set to true by
    /// every constructor.
    /// </summary>
    public class UserIdentity : IIdentity
    {
        public UserIdentity()
        {
            IsAuthenticated = true;
        }

        /// <summary>
        /// Admin identity has no firm, so FirmAccountNumber stays 0 and FirmName stays null.
        /// </summary>
        public UserIdentity(Admin admin) : this()
        {
            UserEmail = admin.Email;
            Name = admin.FullName;
        }

        /// <summary>
        /// Runs the Firm constructor first, so the firm fields are set before the user fields.
        /// </summary>
        public UserIdentity(User user, Firm firm) : this(firm)
        {
            UserEmail = user.Email;
            // Joined with a space; a null name part ends up as an empty string.
            Name = user.FirstName + " " + user.LastName;
        }

        /// <summary>
        /// Identity of a firm only: UserEmail is null and Name stays unset.
        /// </summary>
        public UserIdentity(Firm firm) : this()
        {
            FirmAccountNumber = firm.AccountNumber;
            FirmName = firm.FirmName;
        }

        /// <summary>
        /// Never set by any constructor; the caller must set it.
        /// </summary>
        public string RoleType { get; set; }

        /// <inheritdoc />
        /// <summary>
        /// Gets the authentication type.
        /// </summary>
        /// <value>The type of the authentication.</value>
        public string AuthenticationType { get; set; }


        /// <inheritdoc />
        /// <summary>
        /// Gets a value indicating whether this instance is authenticated.
        /// </summary>
        /// <value><c>true</c> if this instance is authenticated; otherwise, <c>false</c>.</value>
        public bool IsAuthenticated { get; set; }

        /// <summary>
        /// Get-only, so it can only be set in a constructor.
        /// </summary>
        public long FirmAccountNumber { get; }

        public string FirmName { get; set; }

        public string UserEmail { get; }

        public string Name { get; set; }
    }
}
