namespace com.intuit.talredex.applications.adg.RESTGateway.FDPDocSvc.Domain
{
    /// <summary>
    /// The default constructor gives an empty name and type other; is7216 always starts false.
    /// </summary>
    public class CommonAttributes
    {
        public CommonAttributes() : this("", DocumentType.other)
        { }

        /// <summary>
        /// The enum value is stored by its name, so renaming an enum member changes the string that
        /// is sent.
        /// </summary>
        public CommonAttributes(string name, DocumentType type) : this(name, type.ToString())
        {
        }

        public CommonAttributes(string name, string type)
        {
            this.is7216 = false;
            this.name = name;
            documentType = type;
        }

        /// <summary>
        /// Document name.
        /// </summary>
        public string name { get; set; }

        /// <summary>
        /// The type of the document.
        /// </summary>
        public string documentType { get; set; }

        /// <summary>
        /// Indicates if the document is subject to 7216 consent, just a pass thru, is not used by fdp.
        /// </summary>
        public bool is7216 { get; set; }
    }
}
