/*
 * A Nancy ISerializer that writes models with Json.NET. It claims the "json" extension and accepts
 * content types whose media type is JSON, with any parameters ignored.
 */
using System;
using System.Collections.Generic;
using Nancy;
using System.IO;
using Nancy.IO;
using Newtonsoft.Json;

namespace AlneBex.Bootstrapper.Nancy
{
    public class JsonNetSerializer : ISerializer
    {
        private readonly JsonSerializer serializer;

        public IEnumerable<string> Extensions { get { yield return "json"; } }

        public JsonNetSerializer(JsonSerializer serializer) { this.serializer = serializer; }

        public bool CanSerialize(string contentType)
        {
            return IsJsonType(contentType);
        }

        public void Serialize<TModel>(string contentType, TModel model, Stream outputStream)
        {
            // The wrapper keeps Nancy's output stream open when the writer chain is disposed.
            // Disposal still flushes the JSON that has been written.
            using (var jsonTextWriter = new JsonTextWriter(new StreamWriter(new UnclosableStreamWrapper(outputStream))))
                serializer.Serialize(jsonTextWriter, model);
        }

        private bool IsJsonType(string contentType)
        {
            // A null or empty content type is never treated as JSON.
            if (string.IsNullOrEmpty(contentType))
                return false;

            // Parameters are dropped before comparing: "application/json; charset=utf-8" becomes
            // "application/json".
            var contentMimeType = contentType.Split(';')[0];
            // Matches ignore case. "application/vnd.api+json" and "application/json-patch" pass,
            // while "application/vnd.api" fails because it lacks "+json".
            return contentMimeType.Equals("application/json", StringComparison.InvariantCultureIgnoreCase) ||
                   contentMimeType.StartsWith("application/json-", StringComparison.InvariantCultureIgnoreCase) ||
                   contentMimeType.Equals("text/json", StringComparison.InvariantCultureIgnoreCase) ||
                   (contentMimeType.StartsWith("application/vnd", StringComparison.InvariantCultureIgnoreCase) &&
                    contentMimeType.EndsWith("+json", StringComparison.InvariantCultureIgnoreCase));
        }
    }
}
