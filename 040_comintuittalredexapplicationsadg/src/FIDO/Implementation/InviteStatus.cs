using System;

namespace com.intuit.talredex.applications.adg.RESTGateway.FIDO.Implementation
{
    /// <summary>
    /// Invite status enum
    /// </summary>
    public enum InviteStatus
    {
        /// <summary>
        /// Enum status for Creation - initial
        /// </summary>
        CREATED,

        ///<summary>
        /// Enum status for failed creation
        /// </summary>
        FAILED_CREATION,

        /// <summary>
        /// Enum status for Emailed
        /// </summary>
        EMAILED,

        /// <summary>
        /// Enum status for email failed
        /// </summary>
        EMAIL_FAILED,

        /// <summary>
        /// Enum status for Data stored
        /// </summary>
        DATA_STORED
    }
}
