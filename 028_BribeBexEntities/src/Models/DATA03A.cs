namespace BribeBex.Entities.Models
{
    using System;
    using Newtonsoft.Json;
    using Entities.JsonConverter;

    /// <summary>
    /// The Model class for DATA03A i.e. DOCUMENTS table
    /// </summary>
    public class DATA03A
    {
        /// <summary>
        /// Gets or sets Document Id
        /// </summary>
        public int Document_ID { get; set; }

        /// <summary>
        /// Gets or sets Folder Id
        /// </summary>
        public int Folder_ID { get; set; }

        /// <summary>
        /// Gets or sets Document Name
        /// </summary>
        public string Document_Name { get; set; }

        /// <summary>
        /// Gets or sets Document File Name
        /// </summary>
        public string Document_Filename { get; set; }

        /// <summary>
        /// Gets or sets Document Version
        /// </summary>
        public int Document_Version { get; set; }

        /// <summary>
        /// Gets or sets Document Type
        /// </summary>
        public int Document_Type { get; set; }

        /// <summary>
        /// Gets or sets GUID
        /// </summary>
        public Guid GUID { get; set; }

        /// <summary>
        /// Gets or sets Document Date Time
        /// </summary>
        [JsonConverter(typeof(DoubleToDateTimeConverter))]
        public DateTime Document_DateTime { get; set; }

        /// <summary>
        /// Gets or sets Document Size
        /// </summary>
        public double Document_Size { get; set; }

        /// <summary>
        /// Gets or sets Document Author
        /// </summary>
        public string Document_Author { get; set; }

        /// <summary>
        /// Gets or sets a flag indicating whether Deleted
        /// </summary>
        public bool Deleted { get; set; }

        /// <summary>
        /// Gets or sets Last Modified
        /// </summary>
        public DateTime Last_Modified { get; set; }

        /// <summary>
        /// Gets or sets DMS Version
        /// </summary>
        public int DMS_Version { get; set; }
    }
}
