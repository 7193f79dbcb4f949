/*
 * Thin static wrappers over Json.NET that deserialize a string to T or serialize any object,
 * optionally indented.
 */
using System;
using Newtonsoft.Json;

namespace cytelor.JSON
{
    public static class Converter
    {
        public static T Deserializer<T>(string json)
        {
            return JsonConvert.DeserializeObject<T>(json);
        }

        public static string Serializer(object obj, bool indented)
        {
            return JsonConvert.SerializeObject(obj, (indented) ? Formatting.Indented :  Formatting.None);
        }
    }
}
