/*
 * Serializes the wrapped object with Json.NET at write time and sends the UTF-8 bytes as an
 * application/json request body.
 */
using System.Net;
using System.Text;
using Newtonsoft.Json;

namespace cytelor.Http
{
    public class JsonContent : IHttpContent
    {
        private readonly object value;

        public JsonContent(object value)
        {
            this.value = value;
        }

        public override string ToString()
        {
            return JsonConvert.SerializeObject(value);
        }

        public void WriteTo(HttpWebRequest request)
        {
            // Set before the request stream is opened, since HttpWebRequest accepts no header
            // changes after that.
            request.ContentType = "application/json";

            using (var requestStream = request.GetRequestStream())
            {
                var bytes = Encoding.UTF8.GetBytes(ToString());
                requestStream.Write(bytes, 0, bytes.Length);
            }
        }
    }
}
