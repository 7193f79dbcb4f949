using System;
using System.DirectoryServices.AccountManagement;

namespace SSO.Classes
{
    /// <summary>
    /// These attributes make query-by-example searches match objectClass group and give new objects
    /// a CN= name prefix.
    /// </summary>
    [DirectoryRdnPrefix("CN")]
    [DirectoryObjectClass("group")]

    public class GroupPrincipalExtended : GroupPrincipal, IComparable
    {


        public GroupPrincipalExtended(PrincipalContext context)
            : base(context)
        {
        }

        public GroupPrincipalExtended(PrincipalContext context, string samAccountName)
            : base(context, samAccountName)
        {
        }


        /// <summary>
        /// An unset attribute reads as MaxValue. The value's ToString output must fit "M/d/yyyy
        /// h:mm:ss tt" in the current culture, e.g. "3/7/2015 4:05:09 PM"; any other form throws
        /// FormatException.
        /// </summary>
        [DirectoryProperty("WhenCreated")]
        public DateTime WhenCreated
        {
            get
            {
                return ExtensionGet("WhenCreated").Length != 1
                    ? DateTime.MaxValue
                    : DateTime.ParseExact(ExtensionGet("whenCreated")[0].ToString(), "M/d/yyyy h:mm:ss tt", null);
            }
        }

        [DirectoryProperty("WhenChanged")]
        public DateTime WhenChanged
        {
            get
            {
                // Same parsing rule as WhenCreated. MaxValue marks an absent value.
                return ExtensionGet("WhenChanged").Length < 1
                    ? DateTime.MaxValue
                    : DateTime.ParseExact(ExtensionGet("WhenChanged")[0].ToString(), "M/d/yyyy h:mm:ss tt", null);
            }
        }

        [DirectoryProperty("IsDeleted")]
        public bool IsDeleted
        {
            get
            {
                // False when the attribute is absent.
                return ExtensionGet("IsDeleted").Length >= 1 && (bool)ExtensionGet("IsDeleted")[0];
            }
        }

        public static new GroupPrincipalExtended FindByIdentity(PrincipalContext context, string identityValue)
        {
            return (GroupPrincipalExtended)FindByIdentityWithType(context, typeof(GroupPrincipalExtended), identityValue);
        }

        public static new GroupPrincipalExtended FindByIdentity(PrincipalContext context, IdentityType identityType, string identityValue)
        {
            return (GroupPrincipalExtended)FindByIdentityWithType(context, typeof(GroupPrincipalExtended), identityType, identityValue);
        }

        /// <summary>
        /// Orders by SID. Objects of any other type sort before this one.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (!(obj is GroupPrincipalExtended))
                return 1;

            var x = (GroupPrincipalExtended)obj;
            return this.Sid.CompareTo(x.Sid);
        }

        /// <summary>
        /// Two groups are equal when their SIDs match.
        /// </summary>
        public override bool Equals(object obj)
        {
            var y = obj as GroupPrincipalExtended;
            return y != null && y.Sid == Sid;
        }

        public override int GetHashCode()
        {
            return base.GetHashCode();
        }


        public class GroupPrincipalFullSearchFilter : AdvancedFilters
        {

            public GroupPrincipalFullSearchFilter(Principal p)
              : base(p)
            {
            }
        }
    }
}
