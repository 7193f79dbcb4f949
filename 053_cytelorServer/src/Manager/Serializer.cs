/*
 * Extension helpers that write an object to an XML file and read one back. A single static lock
 * serializes every save and load in the process. When extra types are given, XmlSerializer
 * instances are cached under a key built from the root type and the extra types. Without extra
 * types, a new serializer is made on each call. Files are written as indented UTF-8 without a byte
 * order mark, and start with a standalone declaration.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;

namespace cytelor.Server.Manager
{
    public static class Serializer
    {
        /// <summary>
        /// Save and load share this one lock, so within this process a load never reads a file that
        /// a save is still writing.
        /// </summary>
        static object IOLock = new object();
        /// <summary>
        /// Read and written only by GetSerializer, which runs only inside IOLock.
        /// </summary>
        static Dictionary<string, XmlSerializer> Serializers = new Dictionary<string, XmlSerializer>();

        public static void SaveXML(this object obj, string path, Type[] Types = null)
        {
            lock (IOLock)
            {
                // FileMode.Create truncates an existing file.
                using (FileStream fs = new FileStream(path, FileMode.Create))
                using (XmlWriter writer = GetXMLWriter(fs))
                {
                    XmlSerializer serializer = null;
                    if (Types == null)
                        serializer = new XmlSerializer(obj.GetType());
                    else
                        serializer = GetSerializer(obj.GetType(), Types);
                    serializer.Serialize(writer, obj);
                }
            }
        }

        public static T LoadXML<T>(string path, Type[] Types = null)
        {
            lock (IOLock)
            {
                T obj;
                using (FileStream aFile = new FileStream(path, FileMode.Open))
                {
                    using (StreamReader sr = new StreamReader(aFile))
                    {
                        XmlSerializer serializer = null;
                        if (Types == null)
                            serializer = new XmlSerializer(typeof(T));
                        else
                            serializer = GetSerializer(typeof(T), Types);
                        obj = (T)serializer.Deserialize(sr);
                    }
                }
                return obj;
            }
        }

        private static XmlSerializer GetSerializer(Type type, Type[] Types)
        {
            // For root type A with extra types [B, null], the key is A|B| (all names
            // assembly-qualified). Order counts, so [B, C] and [C, B] are cached separately.
            StringBuilder key = new StringBuilder(type.AssemblyQualifiedName);
            foreach (Type t in Types)
                key.Append('|').Append(t == null ? "" : t.AssemblyQualifiedName);
            string k = key.ToString();
            XmlSerializer serializer;
            if (!Serializers.TryGetValue(k, out serializer))
            {
                serializer = new XmlSerializer(type, Types);
                Serializers[k] = serializer;
            }
            return serializer;
        }

        private static XmlWriter GetXMLWriter(Stream output, bool StandAlone = true)
        {
            XmlWriterSettings settings = new XmlWriterSettings();
            // Passing false to UTF8Encoding leaves the byte order mark out of the file.
            settings.Encoding = new UTF8Encoding(false);
            settings.Indent = true;
            var xmlWriter = XmlWriter.Create(output, settings);

            // Writes the XML declaration with standalone="yes" before the serializer writes the
            // root element.
            xmlWriter.WriteStartDocument(standalone: StandAlone);
            return xmlWriter;
        }
    }
}
