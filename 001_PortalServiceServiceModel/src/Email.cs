/*
 * Email contracts and payloads. One POST sends a template type, a reference and free-form
 * parameters; another carries a fully composed message with recipient arrays; and a bodiless PUT
 * targets a second send route. OTEmailRequest, MailAddressPair and EmailContent together form a
 * serializable message with display names and attached bytes. Error is a dictionary whose typed
 * properties read and write fixed keys, so any other keys stored in it stay in the same map.
 */
using PortalService.ServiceModel.Interfaces;
using System.Collections.Generic;
using System.Net.Mail;

namespace PortalService.ServiceModel
{
    #region Requests
    [HttpContract("/me/email", HttpMethods.Post)]
    public class CreateEmailRequestRequest : EmailRequest, IPost
    {
    }

    [HttpContract("/me/send_grid", HttpMethods.Post)]
    public class SendEmailRequestRequest : IPost
    {
        public string[] EmailTo { get; set; }
        public string EmailFrom { get; set; }
        public string EmailFromDisplay { get; set; }
        public string Subject { get; set; }
        public string HTMLBody { get; set; }
        public string TextBody { get; set; }
        public string[] CC { get; set; }
        public string[] BCC { get; set; }
    }
    #endregion

    public class EmailRequest
    {
        public string template_type { get; set; }
        public int reference_id { get; set; }
        public string reference_object { get; set; }
        /// <summary>
        /// The values are typed as object, so any shape can pass; nothing here checks them against
        /// the template.
        /// </summary>
        public Dictionary<string, object> parameters { get; set; }
    }

    [HttpContract("/me/send_grid_v2", HttpMethods.Put)]
    public class SendGridEmailRequest : IPut { }

    [System.Serializable]
    public class EmailContent
    {
        public string Key { get; set; }
        public string MediaTypeName { get; set; }
        public string FileName { get; set; }
        public byte[] FileBytes { get; set; }
    }

    [System.Serializable]
    public class MailAddressPair
    {
        public string EmailAddress { get; set; }
        public string DisplayAs { get; set; }
        /// <summary>
        /// This is the only constructor, so an address must always be given; the display name may
        /// be left out and then stays null.
        /// </summary>
        public MailAddressPair(string email, string display = null)
        {
            EmailAddress = email;
            DisplayAs = display;
        }
    }

    [System.Serializable]
    public class OTEmailRequest
    {
        public MailAddressPair[] To { get; set; }
        public MailAddressPair[] CC { get; set; }
        public MailAddressPair[] BCC { get; set; }
        public MailAddressPair From { get; set; }
        public string Subject { get; set; }
        public string TextBody { get; set; }
        public string HtmlBody { get; set; }
        public EmailContent[] MediaContents { get; set; }
    }

    public class Error : Dictionary<string, object>
    {
        /// <summary>
        /// Returns default(T) both when the key is missing and when the stored value is not exactly
        /// a T. For example, a code stored as a long reads back as 0.
        /// </summary>
        private T Get<T>(string key)
        {
            object value;
            return TryGetValue(key, out value) && value is T ? (T)value : default(T);
        }

        private void Set<T>(string key, T value)
        {
            // A null or default value removes the key instead of storing it. Setting code to 0
            // drops "code", but setting message to an empty string keeps it, because
            // default(string) is null.
            if (value == null || value.Equals(default(T)))
                Remove(key);
            else if (ContainsKey(key))
                this[key] = value;
            else
                Add(key, value);
        }

        public string message
        {
            get { return Get<string>("message"); }
            set { Set("message", value); }
        }
        public string type
        {
            get { return Get<string>("type"); }
            set { Set("type", value); }
        }
        public int code
        {
            get { return Get<int>("code"); }
            set { Set("code", value); }
        }
        public Dictionary<string, object> details
        {
            get { return Get<Dictionary<string, object>>("details"); }
            set { Set("details", value); }
        }
    }
}
