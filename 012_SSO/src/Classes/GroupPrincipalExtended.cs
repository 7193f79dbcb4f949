/*
 * Extends the AccountManagement group principal so it can read directory attributes the base class
 * does not expose: creation time, last change time and the deletion flag. The attributes mark it
 * as a mapping for "group" objects with CN-prefixed names, so searchers and FindByIdentityWithType
 * can build and return this type. FindByIdentity is overridden to return the extended type.
 * Equality and ordering are defined by SID.
 */
using System;
using System.DirectoryServices.AccountManagement;

namespace SSO.Classes
{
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
        /// An unset attribute reads as MaxValue; the directory gives the date as a DateTime.
        /// </summary>
        [DirectoryProperty("WhenCreated")]
        public DateTime WhenCreated
        {
            get
            {
                return ExtensionGet("WhenCreated").Length != 1
                    ? DateTime.MaxValue
                    : (DateTime)ExtensionGet("whenCreated")[0];
            }
        }

        [DirectoryProperty("WhenChanged")]
        public DateTime WhenChanged
        {
            get
            {
                // As WhenCreated. MaxValue marks an absent value.
                return ExtensionGet("WhenChanged").Length < 1
                    ? DateTime.MaxValue
                    : (DateTime)ExtensionGet("WhenChanged")[0];
            }
        }

        /// <summary>
        /// Reads false when the attribute is absent. Otherwise it returns the stored boolean.
        /// </summary>
        [DirectoryProperty("IsDeleted")]
        public bool IsDeleted
        {
            get
            {
                return ExtensionGet("IsDeleted").Length >= 1 && (bool)ExtensionGet("IsDeleted")[0];
            }
        }

        /// <summary>
        /// Hides the base method so callers get the extended type without casting. The typed lookup
        /// reads extension attributes correctly only because of the class attributes.
        /// </summary>
        public static new GroupPrincipalExtended FindByIdentity(PrincipalContext context, string identityValue)
        {
            return (GroupPrincipalExtended)FindByIdentityWithType(context, typeof(GroupPrincipalExtended), identityValue);
        }

        public static new GroupPrincipalExtended FindByIdentity(PrincipalContext context, IdentityType identityType, string identityValue)
        {
            return (GroupPrincipalExtended)FindByIdentityWithType(context, typeof(GroupPrincipalExtended), identityType, identityValue);
        }

        /// <summary>
        /// Any object that is not this type, including null, compares as 1, so this instance sorts
        /// after it.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (!(obj is GroupPrincipalExtended))
                return 1;

            var x = (GroupPrincipalExtended)obj;
            return this.Sid.CompareTo(x.Sid);
        }

        public override bool Equals(object obj)
        {
            var y = obj as GroupPrincipalExtended;
            // Two groups are equal when their SIDs match. An object of any other type is never
            // equal.
            return y != null && y.Sid == Sid;
        }

        public override int GetHashCode()
        {
            return base.GetHashCode();
        }


        /// <summary>
        /// Exposes the protected AdvancedFilters constructor for a given principal.
        /// </summary>
        public class GroupPrincipalFullSearchFilter : AdvancedFilters
        {

            public GroupPrincipalFullSearchFilter(Principal p)
              : base(p)
            {
            }
        }
    }
}
