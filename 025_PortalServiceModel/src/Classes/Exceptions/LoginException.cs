/*
 * Exception types that carry a Title; LoginException also carries a UserLoginException value for
 * the kind of login failure.
 */
namespace PortalServiceModel.Classes.Exceptions
{
    public class BaseException : System.Exception
    {
        /// <summary>
        /// Only Title is set; the base Exception gets no message, so Message keeps the framework
        /// default text.
        /// </summary>
        public BaseException(string title)
        {
            this.Title = title;
        }
        public string Title { get; set; }
    }

    public class LoginException : BaseException
    {
        public LoginException(UserLoginException type, string title)
            : base(title)
        {
            this.Type = type;
        }
        public UserLoginException Type { get; set; }
    }
}
