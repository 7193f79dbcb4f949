/*
 * Wraps the list of FileItem entries in a ProductCatalog. The list is created on first read, so
 * callers can add to it without a null check.
 */
using System.Collections.Generic;

namespace com.intuit.talredex.applications.adg.RESTGateway.SoftwareReleaseSvc.Domain
{
    public class FileItems
    {

        private List<FileItem> _fileItem;

        public List<FileItem> fileItem
        {
            get
            {
                if (_fileItem == null)
                {
                    _fileItem = new List<FileItem>();
                }
                return _fileItem;
            }

            // Setting null is allowed. The next read then returns a new empty list.
            set
            {
                _fileItem = value;
            }
        }

    }
}
