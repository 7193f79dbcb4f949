/*
 * Describes one file held for a tax entity: name, size and media type, upload and auto-download
 * flags, and optional category, year and project links, with its activity history.
 */
using PortalServiceModel.Interfaces;
using System.Collections.Generic;
using PortalServiceModel.ViewModels;

namespace PortalServiceModel.Classes
{
    public class Document: IActivity
    {
        public int ID { get; set; }

        public int TaxEntity_ID { get; set; }

        /// <summary>
        /// Nullable, so a document may have no DocumentCategory.
        /// </summary>
        public int? DocumentCategory_ID { get; set; }

        public string FileName { get; set; }
        public double FileSize { get; set; }
        public string MediaType { get; set; }

        public bool IsUploading { get; set; }

        /// <summary>
        /// Unlike IsUploading, this flag is nullable and may be left unset.
        /// </summary>
        public bool? Autodownload { get; set; }

        public int? Year { get; set; }

        public int? Project_ID { get; set; }

        public ICollection<Activity> History { get; set; }
    }
}
