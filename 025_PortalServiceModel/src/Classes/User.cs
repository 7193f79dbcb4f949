/*
 * Holds a portal user's identity, password state, MFA settings, APX token, failed-login count and
 * links to firms and tax entities. Tax entities are reached through TaxEntityUsers join rows,
 * which the TaxEntities property only reads. Email is kept in lower case on both set and get.
 */
using PortalServiceModel.Interfaces;
using System;
using System.Collections.Generic;
using System.Linq;

namespace PortalServiceModel.Classes
{
    public class User: IActivity, IEntityRole 
    {

        private string _email;
        /// <summary>
        /// Stored and returned in lower case, so address comparisons ignore case. A null email
        /// throws in the setter; the getter returns null while no email is set.
        /// </summary>
        public string Email
        {
            get { return _email?.ToLower(); }
            set { _email = value.ToLower(); }
        }

        public string FirstName { get; set; }

        public string LastName { get; set; }

        public bool FirstLogin { get; set; }

        public string PasswordHash { get; set; }

        public DateTime PasswordLastUpdateUTC { get; set; }

        public ICollection<TaxEntityUser> TaxEntityUsers { get; set; }

        #region MFA

        public bool MFAEnabled { get; set; }

        public string MFAToken { get; set; }

        public DateTime MFATokenCreatedAtUTC { get; set; }

        public string MobileNumber { get; set; }

        #endregion

        /// <summary>
        /// Computed on each read: null, not an empty list, when TaxEntityUsers is null or empty;
        /// otherwise a new list of each link's TaxEntity in link order, so changing that list adds
        /// or removes no links.
        /// </summary>
        public ICollection<TaxEntity> TaxEntities
        {
            get
            {
                if (TaxEntityUsers != null && TaxEntityUsers.Any())
                {
                    return TaxEntityUsers.Select(x => x.TaxEntity).ToList();
                }

                return null;
            }
        }

        public ICollection<Activity> History { get; set; }
        public ICollection<UserOldPassword> UserOldPasswords { get; set; }
        public ICollection<FirmUser> FirmUsers { get; set; }
        public UserPasswordReset UserPasswordReset { get; set; }

        public string APXToken { get; set; }
        public DateTime APXTokenExpiration { get; set; }
        public int FailedLoginAttempts {get; set;}
    }
}
