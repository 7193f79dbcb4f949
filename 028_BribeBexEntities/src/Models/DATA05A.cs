namespace BribeBex.Entities.Models
{
    using Entities.JsonConverter;
    using Newtonsoft.Json;
    using System;

    /// <summary>
    /// The Model class for DATA05A i.e. ACTIVITIES table.
    /// </summary>
    public class DATA05A
    {
        /// <summary>
        /// Gets or sets Activity Id
        /// </summary>
        public int Activity_ID { get; set; }

        /// <summary>
        /// Gets or sets Activity Type
        /// </summary>
        public int Activity_Type { get; set; }

        /// <summary>
        /// Gets or sets Activity Date Time
        /// </summary>
        [JsonConverter(typeof(DoubleToDateTimeConverter))]
        public DateTime Activity_DateTime { get; set; }

        /// <summary>
        /// Gets or sets Folder Id
        /// </summary>
        public int Folder_ID { get; set; }

        /// <summary>
        /// Gets or sets Document Id
        /// </summary>
        public int Document_ID { get; set; }

        /// <summary>
        /// Gets or sets Descriptoin
        /// </summary>
        public string Description { get; set; }

        /// <summary>
        /// Gets or sets User Id
        /// </summary>
        public string User_ID { get; set; }

        /// <summary>
        /// Gets or sets WorkStationId
        /// </summary>
        public string WorkStation_ID { get; set; }

        /// <summary>
        /// Gets or sets GUID
        /// </summary>
        public Guid GUID { get; set; }
    }
}
