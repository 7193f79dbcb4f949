/*
 * Converts objects to and from JSON with JavaScriptSerializer, wrapping any failure in a new
 * exception that names the target type. When the runtime type of the object being serialized
 * carries ExcludeNull, a converter is registered that leaves out null properties.
 */
using System;
using System.Web.Script.Serialization;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.CompilerServices;



namespace com.intuit.talredex.applications.adg.RESTGateway
{
    
    public static class JsonHelper
    {
        public static T Deserialize<T>(string json)
        {
            try
            {
                JavaScriptSerializer serializer = new JavaScriptSerializer();
                return serializer.Deserialize<T>(json);
            }
            catch (Exception e)
            {
                // Any failure, malformed JSON included, surfaces as InvalidCastException with the
                // original kept as inner exception.
                throw new InvalidCastException(
                    string.Format("Cannot read JSON into object of type: {0}.", typeof(T).ToString()), e);
            }
        }

        public static string Serialize<T>(T obj)
        {
            try
            {
                JavaScriptSerializer serializer = new JavaScriptSerializer();
                // The runtime type is checked, not T, so a value typed as a base class still
                // honours its own ExcludeNull; a null obj fails here and surfaces through the
                // catch below.
                RegisterNullPropertiesConverterAsNeeded(obj.GetType(), serializer);
                return serializer.Serialize(obj);
            }
            catch (Exception e)
            {
                // The new exception carries only the message of the caught one, not the exception
                // itself.
                throw new Exception(string.Format("Error serializing type \"{0}\" into JSON. \"{1}\"",
                    typeof (T).ToString(), e.Message));
            }
        }

        private static void RegisterNullPropertiesConverterAsNeeded(Type type, JavaScriptSerializer javaScripSerializer)
        {
            // register a custom converter if type is defined with the ExcludeNull custom attribute
            if (type.IsDefined(typeof(ExcludeNull), true))
            {
                // Registered per call, on a serializer that is created per call, so it affects
                // only this serialization.
                javaScripSerializer.RegisterConverters(new[] { new NullPropertiesConverter() });
            }
        }

        /// <summary>
        /// Serialization-only converter that emits every property except those marked ScriptIgnore
        /// and those whose value is null.
        /// </summary>
        private class NullPropertiesConverter : JavaScriptConverter
        {
            public override object Deserialize(IDictionary<string, object> dictionary, Type type, JavaScriptSerializer serializer)
            {
                throw new NotSupportedException("This converter only supports serialization.");
            }


            public override IDictionary<string, object> Serialize(object obj, JavaScriptSerializer serializer)
            {
                var notNullPropertiesDictionary = new Dictionary<string, object>();
                foreach (var property in obj.GetType().GetProperties())
                {
                    // skip properties tagged with ScriptIgnoreAttribute; do not add them to list of properties to be serialized;
                    // also note that IsDefined is checking at the inheritance hierarchy level, so we don't have to do it ourself
                    if (property.IsDefined(typeof(ScriptIgnoreAttribute), true) == false)
                    {
                        // Reading through the getter runs lazy initializers, so lazily created
                        // lists are never null and are written as empty arrays, e.g. an
                        // AccountCollection with no accounts still gives "bankAccounts":[].
                        object value = property.GetValue(obj, BindingFlags.Public, null, null, null);

                        // only non-null values are serialized
                        if (value != null)
                        {
                            // we can add this key/value to the notNullPropertiesDictionary
                            notNullPropertiesDictionary.Add(property.Name, value);
                        }
                    }
                }

                return notNullPropertiesDictionary;
            }

            public override IEnumerable<Type> SupportedTypes
            {
                // Claims every type in the assembly that holds this converter, so once registered
                // it also handles nested objects of those types even when they lack ExcludeNull.
                get { return GetType().Assembly.GetTypes(); }
            }

        }
    }
}
