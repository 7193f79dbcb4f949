using System;

namespace cytelor.Http
{
    /// <summary>
    /// Provides Internet/HTTP encoding.
    /// </summary>
    public interface IHttpUtility
    {
        /// <summary>
        /// Encodes values with JavaScript Object Notation.
        /// </summary>
        string JsonEncode(object value);

        /// <summary>
        /// Decodes values with JavaScript Object Notation.
        /// </summary>
        T JsonDecode<T>(string value);

        /// <summary>
        /// Encodes values with Base64 encoding.
        /// </summary>
        string Base64Encode(byte[] value);

        /// <summary>
        /// Decodes values with Base64 encoding.
        /// </summary>
        byte[] Base64Decode(string value);

        /// <summary>
        /// Converts persistent ANSI string values into bytes.
        /// </summary>
        byte[] GetBytes(string value);

        /// <summary>
        /// Converts bytes into persistent ANSI string values.
        /// </summary>
        string GetString(byte[] value);

        /// <summary>
        /// URL-encodes simple value properties.
        /// </summary>
        string UrlEncode(string value);

        /// <summary>
        /// URL-encodes values into HTTP message body contents.
        /// </summary>
        UrlEncodedContent UrlEncodeObject(object value);
    }
}
