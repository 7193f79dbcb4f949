// Stand-in for System.DirectoryServices.DirectoryEntry and its property collections: an entry of the directory that
// Domain loads from its XML file (one element per entry, named after its schema class, its attributes as XML
// attributes). Changes stay in memory.
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Security.Principal;
using System.Xml.Linq;

namespace System.DirectoryServices
{
    public class DirectoryEntry
    {
        internal readonly XElement Node;

        internal DirectoryEntry(XElement node)
        {
            Node = node;
        }

        /// <summary>The relative name, such as "OU=Sales".</summary>
        public string Name => (string)Node.Attribute("name");

        public Guid Guid => new Guid((string)Node.Attribute("objectGUID"));

        public string SchemaClassName => Node.Name.LocalName;

        public DirectoryEntry Parent => Node.Parent == null ? null : new DirectoryEntry(Node.Parent);

        public DirectoryEntries Children => new DirectoryEntries(this);

        public PropertyCollection Properties => new PropertyCollection(this);

        internal string DistinguishedName => string.Join(",", Node.AncestorsAndSelf().Select(x => (string)x.Attribute("name")));

        /// <summary>
        /// The values of an attribute as the directory types them: GUIDs and SIDs as bytes, dates as DateTime.
        /// </summary>
        internal List<object> GetValues(string property)
        {
            switch (property.ToLowerInvariant())
            {
                case "distinguishedname":
                    return new List<object> { DistinguishedName };
                case "name":
                    return new List<object> { Name.Substring(Name.IndexOf('=') + 1) };
                case "objectclass":
                    return Classes[SchemaClassName].Split(',').Cast<object>().ToList();
            }
            XAttribute attribute = Node.Attributes().FirstOrDefault(x => string.Equals(x.Name.LocalName, property, StringComparison.OrdinalIgnoreCase));
            if (attribute == null)
                return new List<object>();
            string text = attribute.Value;
            switch (attribute.Name.LocalName.ToLowerInvariant())
            {
                case "member":
                    return text.Split(';').Cast<object>().ToList();
                case "objectguid":
                    return new List<object> { new Guid(text).ToByteArray() };
                case "objectsid":
                    var sid = new SecurityIdentifier(text);
                    var bytes = new byte[sid.BinaryLength];
                    sid.GetBinaryForm(bytes, 0);
                    return new List<object> { bytes };
                case "whencreated":
                case "whenchanged":
                    return new List<object> { DateTime.Parse(text, CultureInfo.InvariantCulture) };
                case "isdeleted":
                    return new List<object> { bool.Parse(text) };
                case "useraccountcontrol":
                    return new List<object> { int.Parse(text, CultureInfo.InvariantCulture) };
            }
            return new List<object> { text };
        }

        internal void SetValue(string property, object value)
        {
            Node.SetAttributeValue(property, value == null ? null : Convert.ToString(value, CultureInfo.InvariantCulture));
        }

        private static readonly Dictionary<string, string> Classes = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "domainDNS", "top,domain,domainDNS" },
            { "organizationalUnit", "top,organizationalUnit" },
            { "container", "top,container" },
            { "group", "top,group" },
            { "user", "top,person,organizationalPerson,user" },
        };
    }

    public class DirectoryEntries : IEnumerable
    {
        private readonly DirectoryEntry parent;

        internal DirectoryEntries(DirectoryEntry parent)
        {
            this.parent = parent;
        }

        public IEnumerator GetEnumerator()
        {
            return parent.Node.Elements().Select(x => new DirectoryEntry(x)).GetEnumerator();
        }
    }

    public class PropertyCollection
    {
        private readonly DirectoryEntry entry;

        internal PropertyCollection(DirectoryEntry entry)
        {
            this.entry = entry;
        }

        public PropertyValueCollection this[string propertyName] => new PropertyValueCollection(entry, propertyName);
    }

    public class PropertyValueCollection : IEnumerable
    {
        private readonly DirectoryEntry entry;
        private readonly List<object> values;

        internal PropertyValueCollection(DirectoryEntry entry, string propertyName)
        {
            this.entry = entry;
            PropertyName = propertyName;
            values = entry.GetValues(propertyName);
        }

        public string PropertyName { get; }

        public int Count => values.Count;

        public object this[int index] => values[index];

        /// <summary>Null when unset, the value when there is one, an array of them when there are more.</summary>
        public object Value
        {
            get { return values.Count == 0 ? null : values.Count == 1 ? values[0] : values.ToArray(); }
            set { entry.SetValue(PropertyName, value); }
        }

        public IEnumerator GetEnumerator()
        {
            return values.GetEnumerator();
        }
    }
}
