/*
 * Describes one file in a product catalog: its name, size, timestamp, hash, tag, release status,
 * urn and id, plus a FileItemVersion. The version is created on first read.
 */
using System;
using System.Collections.Generic;

namespace com.intuit.talredex.applications.adg.RESTGateway.SoftwareReleaseSvc.Domain
{
    public class FileItem
    {
        private FileItemVersion _version;

        public string fileName { get; set; }

        public string size { get; set; }
        public string timestamp { get; set; }

        public string hash { get; set; }

        public string tag { get; set; }

        public string releaseStatus { get; set; }

        public string urn { get; set; }

        public int id { get; set; }

        /// <summary>
        /// The getter never returns null. A null set here is replaced with a new empty version on
        /// the next read.
        /// </summary>
        public FileItemVersion version
        {
            get
            {
                if (_version == null)
                {
                    _version = new FileItemVersion();
                }
                return _version;
            }
            set
            {
                _version = value;
            }
        }


        /// <summary>
        /// Strings are immutable, so sharing them is enough. The version is cloned, so the two
        /// items never share one version object.
        /// </summary>
        public FileItem Clone()
        {
            FileItem ret = new FileItem();

            ret.fileName = fileName;
            ret.size = size;
            ret.timestamp = timestamp;
            ret.hash = hash;
            ret.tag = tag;
            ret.releaseStatus = releaseStatus;
            ret.urn = urn;
            ret.id = id;
            ret.version = version.Clone();

            return ret;
        }


        /// <summary>
        /// A null target is ignored. The version is copied field by field into the target's own
        /// version, which the target's getter creates if needed.
        /// </summary>
        public void CopyTo(FileItem target)
        {
            if (target == null)
                return;

            target.fileName = fileName;
            target.size = size;
            target.timestamp = timestamp;
            target.hash = hash;
            target.tag = tag;
            target.releaseStatus = releaseStatus;
            target.urn = urn;
            target.id = id;
            version.CopyTo(target.version);
        }

    }
}
