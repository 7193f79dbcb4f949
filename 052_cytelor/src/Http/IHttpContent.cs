using System.Net;

namespace cytelor.Http
{
    /// <summary>
    /// Represents HTTP message body contents.
    /// </summary>
    public interface IHttpContent
    {
        /// <summary>
        /// Packages HTTP message body contents into the HTTP request.
        /// </summary>
        void WriteTo(HttpWebRequest request);
    }
}
