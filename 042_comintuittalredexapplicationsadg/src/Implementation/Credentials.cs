/*
 * Value-style holder of user name, password and realm id, compared field by field.
 */
namespace com.intuit.talredex.applications.adg.Authentication.Implementation
{
    using com.intuit.talredex.applications.adg.Authentication.Interface;

    public class Credentials : ICredentials
    {
        #region Initialize the class

        public Credentials()
        {
            
        }

        public Credentials(string userName, string password, string realmId)
        {
            UserName = userName;
            Password = password;
            RealmId = realmId;

        }

        #endregion

        #region Properties

        public string UserName { get; set; }
        public string Password { get; set; }
        public string RealmId { get; set; }

        #endregion

        /// <summary>
        /// Accepts any Credentials, including subclasses. Fields compare ordinally and two nulls
        /// count as equal, so ("u", "p", null) equals ("u", "p", null) but not ("u", "p", "").
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj == null)
                return false;

            Credentials p = obj as Credentials;
            if ((object)p == null)
                return false;

            return string.Equals(UserName, p.UserName) && string.Equals(Password, p.Password) && string.Equals(RealmId, p.RealmId);
        }

        public bool Equals(Credentials p)
        {
            // If parameter is null return false:
            if ((object)p == null)
            {
                return false;
            }

            // Return true if the fields match:
            return (UserName == p.UserName) && (Password == p.Password) && (RealmId == p.RealmId);
        }

        public override int GetHashCode()
        {
            // Equal objects build the same concatenated string and so share a hash. Different
            // splits such as ("ab", "c") and ("a", "bc") collide, which hashing allows.
            return (UserName + Password + RealmId).GetHashCode();
        }

    }
}
