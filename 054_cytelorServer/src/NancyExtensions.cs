/*
 * Reads a Nancy request body as JSON into T using Json.NET; disposing the reader also closes the
 * request stream.
 */
using Nancy.IO;
using Newtonsoft.Json;
using System.IO;

namespace cytelor.Server {
    public static class NancyExtensions {
        public static T ReadAsJson<T>(this RequestStream stream) {
            using (var reader = new JsonTextReader(new StreamReader(stream))) {
                var jsonObj = new JsonSerializer();

                return jsonObj.Deserialize<T>(reader);
            }
        }
    }
}
