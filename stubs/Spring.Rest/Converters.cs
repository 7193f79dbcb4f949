// Stand-in for Spring.NET's Spring.Rest (not served): the message converters that turn request and
// response bodies into objects: form data, DataContract XML (036's gzip converter derives from
// it) and DataContract JSON (the identity gateway's bodies).
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Json;
using System.Text;
using System.Xml;

namespace Spring.Http.Converters
{
    public interface IHttpMessageConverter
    {
        bool CanRead(Type type, MediaType mediaType);
        bool CanWrite(Type type, MediaType mediaType);
        IList<MediaType> SupportedMediaTypes { get; }
        T Read<T>(IHttpInputMessage message) where T : class;
        void Write(object content, MediaType contentType, IHttpOutputMessage message);
    }

    public abstract class AbstractHttpMessageConverter : IHttpMessageConverter
    {
        protected static readonly Encoding DEFAULT_CHARSET = new UTF8Encoding(false);

        protected AbstractHttpMessageConverter(params MediaType[] supportedMediaTypes)
        {
            SupportedMediaTypes = supportedMediaTypes.ToList();
        }

        public IList<MediaType> SupportedMediaTypes { get; private set; }

        protected abstract bool Supports(Type type);

        public bool CanRead(Type type, MediaType mediaType)
        {
            return Supports(type) && (mediaType == null || SupportedMediaTypes.Any(m => m.IsCompatibleWith(mediaType)));
        }

        public bool CanWrite(Type type, MediaType mediaType)
        {
            return CanRead(type, mediaType);
        }

        public T Read<T>(IHttpInputMessage message) where T : class
        {
            return ReadInternal<T>(message);
        }

        public void Write(object content, MediaType contentType, IHttpOutputMessage message)
        {
            if (message.Headers.ContentType == null)
                message.Headers.ContentType = contentType == null || contentType.Type == "*" || contentType.Subtype == "*"
                    ? SupportedMediaTypes[0] : contentType;
            WriteInternal(content, message);
        }

        protected abstract T ReadInternal<T>(IHttpInputMessage message) where T : class;

        protected abstract void WriteInternal(object content, IHttpOutputMessage message);

        protected Encoding GetContentTypeCharset(MediaType contentType, Encoding defaultEncoding)
        {
            return contentType != null && contentType.CharSet != null ? contentType.CharSet : defaultEncoding;
        }
    }

    /// <summary>Form data (application/x-www-form-urlencoded) to and from a NameValueCollection.</summary>
    public class FormHttpMessageConverter : AbstractHttpMessageConverter
    {
        public FormHttpMessageConverter() : base(MediaType.APPLICATION_FORM_URLENCODED)
        {
        }

        protected override bool Supports(Type type)
        {
            return typeof(NameValueCollection).IsAssignableFrom(type);
        }

        protected override T ReadInternal<T>(IHttpInputMessage message)
        {
            var form = new NameValueCollection();
            string text = new StreamReader(message.Body, GetContentTypeCharset(message.Headers.ContentType, DEFAULT_CHARSET)).ReadToEnd();
            foreach (string[] pair in text.Split(new[] { '&' }, StringSplitOptions.RemoveEmptyEntries).Select(p => p.Split(new[] { '=' }, 2)))
                form.Add(Decode(pair[0]), pair.Length > 1 ? Decode(pair[1]) : "");
            return form as T;
        }

        protected override void WriteInternal(object content, IHttpOutputMessage message)
        {
            var form = (NameValueCollection)content;
            string text = string.Join("&", form.AllKeys.SelectMany(k => form.GetValues(k).Select(v => Uri.EscapeDataString(k) + "=" + Uri.EscapeDataString(v))));
            byte[] bytes = GetContentTypeCharset(message.Headers.ContentType, DEFAULT_CHARSET).GetBytes(text);
            message.Body = stream => stream.Write(bytes, 0, bytes.Length);
        }

        private static string Decode(string text)
        {
            return Uri.UnescapeDataString(text.Replace('+', ' '));
        }
    }
}

namespace Spring.Http.Converters.Xml
{
    /// <summary>[DataContract] types as XML through DataContractSerializer.</summary>
    public class DataContractHttpMessageConverter : AbstractHttpMessageConverter
    {
        public DataContractHttpMessageConverter() : base(MediaType.APPLICATION_XML, MediaType.TEXT_XML)
        {
        }

        protected override bool Supports(Type type)
        {
            return type.IsDefined(typeof(DataContractAttribute), false) || type.IsDefined(typeof(CollectionDataContractAttribute), false);
        }

        protected override T ReadInternal<T>(IHttpInputMessage message)
        {
            using (XmlReader reader = XmlReader.Create(message.Body, GetXmlReaderSettings()))
                return ReadXml<T>(reader);
        }

        protected override void WriteInternal(object content, IHttpOutputMessage message)
        {
            XmlWriterSettings settings = GetXmlWriterSettings();
            settings.Encoding = GetContentTypeCharset(message.Headers.ContentType, DEFAULT_CHARSET);
            message.Body = stream =>
            {
                using (XmlWriter writer = XmlWriter.Create(stream, settings))
                    WriteXml(writer, content);
            };
        }

        protected virtual XmlReaderSettings GetXmlReaderSettings()
        {
            return new XmlReaderSettings { CloseInput = false };
        }

        protected virtual XmlWriterSettings GetXmlWriterSettings()
        {
            return new XmlWriterSettings { CloseOutput = false };
        }

        protected virtual T ReadXml<T>(XmlReader reader) where T : class
        {
            return (T)new DataContractSerializer(typeof(T)).ReadObject(reader);
        }

        protected virtual void WriteXml(XmlWriter writer, object content)
        {
            new DataContractSerializer(content.GetType()).WriteObject(writer, content);
        }
    }
}

namespace Spring.Http.Converters.Json
{
    /// <summary>Objects as JSON through DataContractJsonSerializer.</summary>
    public class DataContractJsonHttpMessageConverter : AbstractHttpMessageConverter
    {
        public DataContractJsonHttpMessageConverter() : base(MediaType.APPLICATION_JSON)
        {
        }

        protected override bool Supports(Type type)
        {
            return true;
        }

        protected override T ReadInternal<T>(IHttpInputMessage message)
        {
            return (T)new DataContractJsonSerializer(typeof(T)).ReadObject(message.Body);
        }

        protected override void WriteInternal(object content, IHttpOutputMessage message)
        {
            message.Body = stream => new DataContractJsonSerializer(content.GetType()).WriteObject(stream, content);
        }
    }
}
