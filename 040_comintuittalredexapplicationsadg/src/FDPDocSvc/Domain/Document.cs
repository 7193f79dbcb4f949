/*
 * Wraps a document's common attributes. The getter never returns null: when none is set, including
 * after null is assigned, it creates a default CommonAttributes with an empty name.
 */
namespace com.intuit.talredex.applications.adg.RESTGateway.FDPDocSvc.Domain
{
    public class Document
    {
        private CommonAttributes _commonAttributes;

        /// <summary>
        /// Gets or sets the document name of the document.
        /// </summary>
        public CommonAttributes commonAttributes
        {
            get
            {
                if(_commonAttributes == null)
                {
                    _commonAttributes = new CommonAttributes();
                }
                return _commonAttributes;
            }
            set
            {
                _commonAttributes = value;
            }
        }
    }
}
