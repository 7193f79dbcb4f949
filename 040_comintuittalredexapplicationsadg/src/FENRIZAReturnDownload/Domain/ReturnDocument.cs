using System;
using System.Collections.Generic;
using System.Web;

namespace com.intuit.talredex.applications.adg.RESTGateway.FENRIZAReturnDownload.Domain
{
    /// <summary>
    ///  domain class which is send as request body
    ///  defines a passwordHash, shareWithEmails(dictonary), documentUrl
    /// </summary>
    public class ReturnDocument
    {
        /// <summary>
        /// Lazily created, so shareWithEmails is never null when read and is serialized as {} when
        /// empty.
        /// </summary>
        private IDictionary<String, String> _shareWithEmails;
        /// <summary>
        /// request body's passwordHash. Sent as null if no hash is provided
        /// </summary>
        public string passwordHash { get; set; }

        /// <summary>
        /// dictonary of email id as key &amp; hashed password as value
        /// </summary>
        public IDictionary<String, String> shareWithEmails {
            get 
            {
                if (this._shareWithEmails == null)
                {
                    this._shareWithEmails = new Dictionary<string, string>();
                }
                return this._shareWithEmails;
            }
            set { this._shareWithEmails = value; }
        }

        /// <summary>
        /// The document Url to be shared 
        /// </summary>
        public string documentUrl { get; set; }

        public string validTo { get; set; }

        #region methods

        /// <summary>
        /// Adds the email id to shareWithEmails dictonary.
        /// Password is the hashed password.
        /// </summary>
        /// <param name="email">email address.</param>
        public void addShareEmail(string email)
        {
            // Stores the passwordHash current at call time, so set passwordHash first. A duplicate
            // or null email throws from Dictionary.Add.
            this.shareWithEmails.Add(email,this.passwordHash);
        }

        /// <summary>
        /// Sets the validto parameter of to be shared document.
        /// </summary>
        /// <param name="dateTime">date time</param>
        public void setValidTo(DateTime dateTime)
        {
            // An Unspecified time is treated as local time before it is converted.
            if(dateTime.Kind == DateTimeKind.Unspecified)
            {
                dateTime = DateTime.SpecifyKind(dateTime, DateTimeKind.Local);
            }
            // Stored as an ISO 8601 round-trip UTC string. Example: 10:00 local at UTC+2 becomes
            // "...T08:00:00.0000000Z".
            this.validTo = string.Format("{0:O}", TimeZoneInfo.ConvertTimeToUtc(dateTime));
        }
        #endregion
    }
}
