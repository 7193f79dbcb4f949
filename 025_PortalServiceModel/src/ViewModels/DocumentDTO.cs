/*
 * Extends Document with a download URL, the uploader and upload date, and a skip-email flag.
 */
using PortalServiceModel.Classes;
using System;

namespace PortalServiceModel.ViewModels
{
    public class DocumentDTO : Document
    {
        public string DownloadURL { get; set; }
        /// <summary>
        /// This is an auto-property and is not derived from UploadedBy or UploadedDate here.
        /// </summary>
        public string UploadedByAndDate { get; set; }
        public string UploadedBy { get; set; }
        public DateTime UploadedDate { get; set; }
        public bool SkipEmail { get; set; }

        public DocumentDTO(){ }
    }
}
