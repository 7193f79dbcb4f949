/*
 * Gathers encoding helpers: JSON through Json.NET, Base64, UTF-8 bytes, URI data escaping, and a
 * conversion of an object's public properties into form content.
 */
using Newtonsoft.Json;
using System;
using System.Linq;
using System.Text;

namespace cytelor.Http
{
    public class HttpUtility : IHttpUtility
    {
        public string JsonEncode(object value)
        {            
            return JsonConvert.SerializeObject(value);
        }

        public T JsonDecode<T>(string value)
        {
            return JsonConvert.DeserializeObject<T>(value);
        }

        public string Base64Encode(byte[] value)
        {
            return Convert.ToBase64String(value);
        }

        public byte[] Base64Decode(string value)
        {
            return Convert.FromBase64String(value);
        }

        public byte[] GetBytes(string value)
        {
            return Encoding.UTF8.GetBytes(value);
        }

        public string GetString(byte[] value)
        {
            return Encoding.UTF8.GetString(value);
        }

        public string UrlEncode(string value)
        {
            return Uri.EscapeDataString(value);
        }

        public UrlEncodedContent UrlEncodeObject(object value)
        {
            // Each property value becomes its ToString text, and null or empty values are dropped;
            // new { a = 1, b = (string)null, c = true } yields a=1 and c=True.
            var pairs = value.GetType()
                .GetProperties()
                .Select(x => new { Key = x.Name, Value = (x.GetValue(value, null) ?? "").ToString() })
                .Where(x => x.Value != string.Empty)
                .ToDictionary(x => x.Key, x => x.Value);

            return new UrlEncodedContent(pairs);
        }
    }
}
