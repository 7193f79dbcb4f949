using System.Linq;
using AlneBex.ServiceModel.Domain.Exchange;
using Microsoft.Exchange.WebServices.Data;

namespace AlneBex.ServiceModel.Infrastructure.Exchange
{
    /// <summary>Reads and writes the product's own properties of Exchange items by their key.</summary>
    public static class ItemExtensions
    {
        public static ExtendedPropertyDefinition Definition(string key, ExtendedPropertyType type = ExtendedPropertyType.String)
        {
            return new ExtendedPropertyDefinition(DefaultExtendedPropertySet.PublicStrings, key, MapiType(type));
        }

        public static ExtendedPropertyDefinition LegacyDefinition(int tag)
        {
            return new ExtendedPropertyDefinition(tag, MapiPropertyType.String);
        }

        private static MapiPropertyType MapiType(ExtendedPropertyType type)
        {
            switch (type)
            {
                case ExtendedPropertyType.Int32: return MapiPropertyType.Integer;
                case ExtendedPropertyType.Boolean: return MapiPropertyType.Boolean;
                case ExtendedPropertyType.DateTime: return MapiPropertyType.SystemTime;
                case ExtendedPropertyType.Double: return MapiPropertyType.Double;
                case ExtendedPropertyType.Binary: return MapiPropertyType.Binary;
                default: return MapiPropertyType.String;
            }
        }

        /// <summary>The value of the first property of the collection whose name or tag the definition has, or null.</summary>
        private static object Value(this System.Collections.Generic.IEnumerable<ExtendedProperty> properties, ExtendedPropertyDefinition definition)
        {
            return properties?.FirstOrDefault(p => p.PropertyDefinition.Name == definition.Name && p.PropertyDefinition.Tag == definition.Tag)?.Value;
        }

        public static void SetExtendedProperty(this Item item, string key, object value) => item.SetExtendedProperty(Definition(key), value);
        public static bool RemoveExtendedProperty(this Item item, string key) => item.RemoveExtendedProperty(Definition(key));
        public static string GetExtendedPropertyValue(this System.Collections.Generic.IEnumerable<ExtendedProperty> properties, string key) => properties.Value(Definition(key)) as string;
        public static string GetExtendedPropertyValue(this Item item, string key) => item.ExtendedProperties.GetExtendedPropertyValue(key);

        public static void SetCustomProperty(this Item item, string key, ExtendedPropertyType type, object value)
        {
            item.RemoveExtendedProperty(key);
            item.SetExtendedProperty(Definition(key, type), value);
        }

        public static object GetCustomPropertyValue(this System.Collections.Generic.IEnumerable<ExtendedProperty> properties, string key) => properties.Value(Definition(key));
        public static object GetCustomPropertyValue(this Item item, string key) => item.ExtendedProperties.GetCustomPropertyValue(key);

        public static void SetLegacyProperty(this Item item, int tag, string value) => item.SetExtendedProperty(LegacyDefinition(tag), value);
        public static bool RemoveLegacyProperty(this Item item, int tag) => item.RemoveExtendedProperty(LegacyDefinition(tag));
        public static string GetLegacyPropertyValue(this System.Collections.Generic.IEnumerable<ExtendedProperty> properties, int tag) => properties.Value(LegacyDefinition(tag)) as string;
        public static string GetLegacyPropertyValue(this Item item, int tag) => item.ExtendedProperties.GetLegacyPropertyValue(tag);

        /// <summary>The contact's picture, kept as the contact's photo and as a binary property that the item's copies carry.</summary>
        public static void SetContactPictureProperty(this Contact contact, string fileName, byte[] content)
        {
            contact.SetContactPicture(content);
            contact.SetExtendedProperty(Definition(ExtendedPropertyDefinitionKeys.ContactPicture, ExtendedPropertyType.Binary), content);
        }

        public static void RemoveContactPictureProperty(this Contact contact)
        {
            contact.RemoveContactPicture();
            contact.RemoveExtendedProperty(ExtendedPropertyDefinitionKeys.ContactPicture);
        }

        public static byte[] GetContactPictureProperty(this System.Collections.Generic.IEnumerable<ExtendedProperty> properties) => properties.Value(Definition(ExtendedPropertyDefinitionKeys.ContactPicture)) as byte[];

        /// <summary>The range of a series: where it starts and ends, and how many times it takes place where it says so.</summary>
        public static Recurrence GetRecurrenceRange(this Appointment appointment) => appointment.Recurrence;
    }
}

namespace AlneBex.ServiceModel.Infrastructure.Exchange
{
    /// <summary>Phone numbers of a contact given as a list of entries; a contact takes it as its phone numbers.</summary>
    public class PhoneNumberCollection : System.Collections.Generic.IEnumerable<PhoneNumberEntry>
    {
        private readonly System.Collections.Generic.List<PhoneNumberEntry> entries = new System.Collections.Generic.List<PhoneNumberEntry>();

        public void Add(PhoneNumberEntry entry) => entries.Add(entry);

        public System.Collections.Generic.IEnumerator<PhoneNumberEntry> GetEnumerator() => entries.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();

        public static implicit operator PhoneNumberDictionary(PhoneNumberCollection collection)
        {
            var dictionary = new PhoneNumberDictionary();
            foreach (var entry in collection.entries)
                dictionary[entry.Key] = entry.PhoneNumber;
            return dictionary;
        }
    }
}
