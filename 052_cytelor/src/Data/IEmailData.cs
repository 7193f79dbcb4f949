using LinqLayer;

namespace cytelor.Data
{
    /// <summary>
    /// Represents a email data to be sent off to SparkPost Engine
    /// </summary>
    public interface IEmailData
    {
        /// <summary>
        /// Represents sparkpost engine transaction identifier
        /// Can be used for tracking transaction in the future (Reporting, etc.)
        /// Or linking errors to an email sending
        /// </summary>
        double Identifier { get; set; }
        /// <summary>
        /// Represents an ID to be looked up in a database
        /// </summary>
        int ID { get; set; }
        /// <summary>
        /// Tells the email service which ID type the ID represents
        /// </summary>
        string ID_TYPE { get; set; }
        /// <summary>
        /// Represents sparkpost template type enum. Must also contain headers, subjects, and from_email addresses
        /// </summary>
        TemplateTypes TemplateType { get; set; }
        /// <summary>
        /// Represents substitution of values in the form of (KEY, VALUE). Value must also be serializable.
        /// </summary>
        SerializableDictionary<string,object> Data { get; set; }
    }
}
