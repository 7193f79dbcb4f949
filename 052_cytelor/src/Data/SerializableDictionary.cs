/*
 * A Dictionary that XmlSerializer can read and write, storing each entry as an item element that
 * holds a key element and a value element. Keys and values each go through their own
 * XmlSerializer. The value serializer also knows string, string[], int and int[], so object-typed
 * values of those kinds round-trip.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace cytelor.Data
{
    [XmlRoot("dictionary")]
    public class SerializableDictionary<TKey, TValue>
        : Dictionary<TKey, TValue>, IXmlSerializable
    {
        public SerializableDictionary() { }
        /// <summary>
        /// Copies the entries one by one; a null dict throws as soon as it is enumerated.
        /// </summary>
        public SerializableDictionary(Dictionary<TKey, TValue> dict)
        {
            foreach (var item in dict) 
                this.Add(item.Key, item.Value);
        }

        /// <summary>
        /// Returns a new plain Dictionary with the same entries; the key and value objects
        /// themselves are shared, not cloned.
        /// </summary>
        public Dictionary<TKey, TValue> ToDictionary()
        {
            var dictionary = new Dictionary<TKey, TValue>();

            foreach (var item in this)
                dictionary.Add(item.Key, item.Value);

            return dictionary;
        }

        #region IXmlSerializable Members

        public XmlSchema GetSchema()
        {
            return null;
        }

        public void ReadXml(XmlReader reader)
        {
            XmlSerializer keySerializer = new XmlSerializer(typeof(TKey));
            XmlSerializer valueSerializer = new XmlSerializer(typeof(TValue), new Type[] { typeof(string), typeof(string[]), typeof(int), typeof(int[]) });

            // An empty wrapper element has no end tag, so after stepping past it there is nothing
            // left to read.
            bool wasEmpty = reader.IsEmptyElement;
            reader.Read();

            if (wasEmpty)
                return;

            while (reader.NodeType != XmlNodeType.EndElement)
            {
                reader.ReadStartElement("item");

                reader.ReadStartElement("key");
                TKey key = (TKey)keySerializer.Deserialize(reader);
                reader.ReadEndElement();

                reader.ReadStartElement("value");
                TValue value = (TValue)valueSerializer.Deserialize(reader);
                reader.ReadEndElement();

                // Dictionary.Add throws ArgumentException if a key appears twice in the XML.
                this.Add(key, value);

                reader.ReadEndElement();
                // Skips whitespace so the loop test sees either the next item or the closing
                // wrapper tag.
                reader.MoveToContent();
            }

            reader.ReadEndElement();
        }

        /// <summary>
        /// Writes only the item elements; the wrapper element around them is written by the calling
        /// XmlSerializer.
        /// </summary>
        public void WriteXml(XmlWriter writer)
        {
            XmlSerializer keySerializer = new XmlSerializer(typeof(TKey));
            XmlSerializer valueSerializer = new XmlSerializer(typeof(TValue), new Type[] { typeof(string), typeof(string[]), typeof(int), typeof(int[]) });
       
            foreach (TKey key in this.Keys)
            {
                writer.WriteStartElement("item");
        
                writer.WriteStartElement("key");
                keySerializer.Serialize(writer, key);
                writer.WriteEndElement();
          
                writer.WriteStartElement("value");
                TValue value = this[key];
                valueSerializer.Serialize(writer, value);
                writer.WriteEndElement();
                writer.WriteEndElement();
            }
        }
        #endregion
    }
}
