/*
 * Links a user to a firm and records that user's last login time for that firm, in UTC.
 */
using System;

namespace PortalServiceModel.Classes
{
    public class FirmUser
    {
        public Firm Firm { get; set; }
        /// <summary>
        /// Both the Firm object and its key are held; nothing here keeps FirmID and Firm in step.
        /// </summary>
        public long FirmID { get; set; }

        public User User { get; set; }
        public string UserID { get; set; }

        public DateTime LastLoginUTC { get; set; }
    }
}
