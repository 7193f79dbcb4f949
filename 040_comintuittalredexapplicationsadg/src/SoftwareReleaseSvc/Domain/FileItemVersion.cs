/*
 * Holds the four parts of a file version as strings, so they are not parsed or compared
 * numerically.
 */
using System.Xml.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.SoftwareReleaseSvc.Domain
{
    public class FileItemVersion
    {
        public string major { get; set; }
        public string minor { get; set; }

        public string revision { get; set; }
        public string build { get; set; }

        /// <summary>
        /// Returns an independent copy with the same four strings.
        /// </summary>
        public FileItemVersion Clone()
        {
            FileItemVersion ret = new FileItemVersion();

            ret.major= major;
            ret.minor = minor;
            ret.revision = revision;
            ret.build = build;

            return ret;
        }

        /// <summary>
        /// A null target is ignored. Otherwise all four fields are overwritten.
        /// </summary>
        public void CopyTo(FileItemVersion target)
        {
            if (target == null)
                return;

            target.major  = major;
            target.minor = minor;
            target.revision = revision;
            target.build = build;
        }

    }
}
