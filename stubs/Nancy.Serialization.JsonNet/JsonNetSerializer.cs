// Stand-in for Nancy.Serialization.JsonNet (not served): writes Nancy's JSON responses with
// Newtonsoft.Json (Nancy finds it among the loaded serializers and prefers it to its own).
using System.Collections.Generic;
using System.IO;
using Nancy;
using Newtonsoft.Json;

namespace Nancy.Serialization.JsonNet
{
    public class JsonNetSerializer : ISerializer
    {
        private readonly JsonSerializer serializer;

        public JsonNetSerializer() : this(JsonSerializer.CreateDefault()) { }

        public JsonNetSerializer(JsonSerializer serializer)
        {
            this.serializer = serializer;
        }

        public IEnumerable<string> Extensions
        {
            get { yield return "json"; }
        }

        public bool CanSerialize(string contentType)
        {
            if (string.IsNullOrEmpty(contentType)) return false;
            var type = contentType.Split(';')[0].Trim().ToLowerInvariant();
            return type == "application/json" || type == "text/json" || (type.StartsWith("application/vnd") && type.EndsWith("+json"));
        }

        public void Serialize<TModel>(string contentType, TModel model, Stream outputStream)
        {
            using (var writer = new JsonTextWriter(new StreamWriter(outputStream)))
            {
                serializer.Serialize(writer, model);
                writer.Flush();
            }
        }
    }
}
