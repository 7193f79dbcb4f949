/*
 * Holds form fields and writes them as an application/x-www-form-urlencoded body of escaped
 * key=value pairs joined by &, encoded as UTF-8.
 */
using System.Collections.Generic;
using System.Net;
using System.Text;
using System.Linq;
using System;

namespace cytelor.Http
{
    public class UrlEncodedContent : IHttpContent
    {
        private readonly Dictionary<string, string> values;

        public UrlEncodedContent()
        {
            values = new Dictionary<string, string>();
        }

        public UrlEncodedContent(Dictionary<string, string> values)
        {
            // The given dictionary is kept, not copied, so Add and Remove change it too.
            this.values = values;
        }

        public void Add(string key, string value)
        {
            if (!values.ContainsKey(key))
                values.Add(key, null);

            // An existing key is overwritten, so each key appears once.
            values[key] = value;
        }

        public void Remove(string key)
        {
            if (values.ContainsKey(key))
                values.Remove(key);
        }

        public override string ToString()
        {
            // Keys and values are escaped as URI data: {"a b": "c&d"} gives a%20b=c%26d.
            return string.Join("&", values.Select(x => Uri.EscapeDataString(x.Key) + "=" + Uri.EscapeDataString(x.Value)));
        }

        public void WriteTo(HttpWebRequest request)
        {
            request.ContentType = "application/x-www-form-urlencoded";

            using (var requestStream = request.GetRequestStream())
            {
                var bytes = Encoding.UTF8.GetBytes(ToString());
                requestStream.Write(bytes, 0, bytes.Length);
            }
        }
    }
}
