/*
 * Holds one email request: an identifier, a record ID with its ID_TYPE, the template to use and
 * that template's data values.
 */
using LinqLayer;

namespace cytelor.Data
{
    public class EmailData : IEmailData
    {
        public EmailData()
        {
        }

        public double Identifier { get; set; }

        public int ID { get; set; }

        public string ID_TYPE { get; set; }

        public TemplateTypes TemplateType { get; set; }

        public SerializableDictionary<string, object> Data { get; set; }
    }
}
