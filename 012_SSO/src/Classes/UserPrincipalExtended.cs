/*
 * Extends the AccountManagement user principal with extra directory attributes: title, uid and
 * creation and change times. It also adds helpers that split the user's distinguished name into
 * its DC= suffix and its parent container, and that derive the DNS suffix of the connected server.
 * The class attributes mark it as a mapping for "user" objects, so searchers and
 * FindByIdentityWithType return this type. Equality and ordering compare distinguished names
 * without regard to case.
 */
using System;
using System.DirectoryServices.AccountManagement;

namespace SSO.Classes
{
    [DirectoryRdnPrefix("CN")]
    [DirectoryObjectClass("user")]
    public class UserPrincipalExtended : UserPrincipal, IComparable
    {

        public UserPrincipalExtended(PrincipalContext context) : base(context)
        {
        }

        public UserPrincipalExtended(PrincipalContext context, string samAccountName, string password, bool enabled)
            : base(context, samAccountName, password, enabled)
        {

        }

        /// <summary>
        /// Reads null when the attribute is absent. Setting the property writes through
        /// ExtensionSet, which takes effect only when the principal is saved.
        /// </summary>
        [DirectoryProperty("title")]
        public string Title
        {
            get
            {
                if (ExtensionGet("title").Length < 1)
                    return null;
                return (string)ExtensionGet("title")[0];
            }
            set
            {
                ExtensionSet("title", value);
            }
        }

        /// <summary>
        /// Same read and write pattern as Title, applied to the uid attribute.
        /// </summary>
        [DirectoryProperty("uid")]
        public string Uid
        {
            get
            {
                if (ExtensionGet("uid").Length < 1)
                    return null;
                return (string)ExtensionGet("uid")[0];
            }
            set
            {
                ExtensionSet("uid", value);
            }
        }

        /// <summary>
        /// As for the group type: MaxValue when absent, else the directory's DateTime.
        /// </summary>
        [DirectoryProperty("WhenCreated")]
        public DateTime WhenCreated
        {
            get
            {
                return ExtensionGet("WhenCreated").Length < 1
                    ? DateTime.MaxValue
                    : (DateTime)ExtensionGet("whenCreated")[0];
            }
        }

        [DirectoryProperty("WhenChanged")]
        public DateTime WhenChanged
        {
            get
            {
                return ExtensionGet("WhenChanged").Length < 1
                    ? DateTime.MaxValue
                    : (DateTime)ExtensionGet("WhenChanged")[0];
            }
        }

        public static new UserPrincipalExtended FindByIdentity(PrincipalContext context, string identityValue)
        {
            return (UserPrincipalExtended)FindByIdentityWithType(context, typeof(UserPrincipalExtended), identityValue);
        }

        public static new UserPrincipalExtended FindByIdentity(PrincipalContext context, IdentityType identityType, string identityValue)
        {
            return (UserPrincipalExtended)FindByIdentityWithType(context, typeof(UserPrincipalExtended), identityType, identityValue);
        }

        /// <summary>
        /// Keeps only the DC= components, checked without regard to case, in their original order.
        /// For example, CN=User1,OU=Staff,DC=ex,DC=com gives DC=ex,DC=com.
        /// </summary>
        public string RootContainer
        {
            get
            {
                var root = string.Empty;
                foreach (var part in DistinguishedName.Split(','))
                {
                    if (part.ToLowerInvariant().StartsWith("DC=".ToLowerInvariant()))
                    {
                        root += part + ",";
                    }
                }
                return root.Substring(0, root.Length - 1); ;
            }
        }

        /// <summary>
        /// Removes the first RDN and the comma after it. For example, CN=A\,
        /// B,OU=Staff,DC=ex,DC=com gives OU=Staff,DC=ex,DC=com, because the escaped comma is
        /// skipped. For a DN with no comma, the text to remove is the whole DN plus a comma, which
        /// is never found, so the DN comes back unchanged.
        /// </summary>
        public string Container
        {
            get
            {
                var container = DistinguishedName.Substring(0, FirstRdnEnd(DistinguishedName));
                container += ",";
                return DistinguishedName.Replace(container, string.Empty);
            }
        }

        /// <summary>
        /// A backslash escapes the next character, so the loop jumps over it. The index of the
        /// first unescaped comma is returned, or the string length if there is none.
        /// </summary>
        private static int FirstRdnEnd(string dn)
        {
            for (var i = 0; i < dn.Length; i++)
            {
                if (dn[i] == '\\')
                    i++;
                else if (dn[i] == ',')
                    return i;
            }
            return dn.Length;
        }

        /// <summary>
        /// Drops the first label of the connected server name. For example, dc1.ex.com gives
        /// ex.com.
        /// </summary>
        public string ContextDns
        {
            get
            {
                var leftPart = Context.ConnectedServer.Split('.')[0] + ".";
                return Context.ConnectedServer.Replace(leftPart, string.Empty);
            }
        }


        /// <summary>
        /// Returns the raw values of any attribute, which is an empty array when the attribute is
        /// not set.
        /// </summary>
        public object[] GetAttribute(string attribute)
        {
            return ExtensionGet(attribute);
        }

        #region IComparable

        /// <summary>
        /// Objects of other types, and null, compare as 1. Otherwise the lowercased distinguished
        /// names are compared ordinally.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (!(obj is UserPrincipalExtended))
                return 1;

            var x = (UserPrincipalExtended)obj;
            return String.Compare(DistinguishedName.ToLowerInvariant(), x.DistinguishedName.ToLowerInvariant(), StringComparison.Ordinal);
        }


        public override bool Equals(object obj)
        {
            var y = obj as UserPrincipalExtended;
            return y != null && y.DistinguishedName.ToLowerInvariant() == DistinguishedName.ToLowerInvariant();
        }

        public override int GetHashCode()
        {
            return base.GetHashCode();
        }


        public class GenericDirectoryObjectSearchFilter : AdvancedFilters
        {

            public GenericDirectoryObjectSearchFilter(Principal p)
               : base(p)
            {
            }
        }
        #endregion IComparable
    }
}
