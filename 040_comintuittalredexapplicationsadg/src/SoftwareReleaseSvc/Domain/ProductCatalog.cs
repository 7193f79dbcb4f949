/*
 * Describes one product's catalog entry: its code, major version, status and id, its release
 * revisions, and its files. Both collections are created on first read. Items gives direct access
 * to the file list.
 */
using System.Collections.Generic;
using System.Xml.Serialization;


namespace com.intuit.talredex.applications.adg.RESTGateway.SoftwareReleaseSvc.Domain
{
    public class ProductCatalog
    {
        private FileItems _fileItems;
        private List<ProductReleaseRevision> _productReleaseRevisions;

        /// <summary>
        /// Status is "Release" unless a caller or deserializer sets another value.
        /// </summary>
        public ProductCatalog()
        {
            // Default Values
            status = "Release";
        }

        public string productCode { get; set; }

        public string majorVersion { get; set; }

        public string status { get; set; }
        public int id { get; set; }

        /// <summary>
        /// Never returns null. A null assigned here is replaced by an empty list on the next read.
        /// </summary>
        public List<ProductReleaseRevision> productReleaseRevision
        {
            get
            {
                if (_productReleaseRevisions == null)
                {
                    _productReleaseRevisions = new List<ProductReleaseRevision>();
                }
                return _productReleaseRevisions;
            }
            set
            {
                _productReleaseRevisions = value;
            }
        }


        public FileItems fileItems
        {
            get
            {
                if (_fileItems == null)
                {
                    _fileItems = new FileItems();
                }
                return _fileItems;
            }
            set
            {
                _fileItems = value;
            }
        }

        /// <summary>
        /// Reading Items also creates fileItems and its list when they are missing.
        /// </summary>
        public List<FileItem> Items
        {
            get
            {
                return fileItems.fileItem;
            }
        }

    }
}
