namespace BribeBex.Entities.Models
{
    using System;

    /// <summary>
    /// The Model class for DATA06A i.e. ISSUES table
    /// </summary>
    public class DATA06A
    {
        /// <summary>
        /// Gets or sets Issue Id
        /// </summary>
        public int Issue_ID { get; set; }

        /// <summary>
        /// Gets or sets Folder Id
        /// </summary>
        public int Folder_ID { get; set; }

        /// <summary>
        /// Gets or sets Issue
        /// </summary>
        public string Issue { get; set; }

        /// <summary>
        /// Gets or sets Create Date
        /// </summary>
        public DateTime Create_Date { get; set; }

        /// <summary>
        /// Gets or sets Resolution
        /// </summary>
        public string Resolution { get; set; }

        /// <summary>
        /// Gets or sets Resolve Date
        /// </summary>
        public DateTime Resolve_Date { get; set; }

        /// <summary>
        /// Gets or sets a flag indicating whether issue is Resolved.
        /// </summary>
        public bool Resolved { get; set; }

        /// <summary>
        /// Gets or sets GUID
        /// </summary>
        public Guid GUID { get; set; }

        /// <summary>
        /// Gets or sets Resolver
        /// </summary>
        public string Resolver { get; set; }

        /// <summary>
        /// Gets or sets Due Date
        /// </summary>
        public DateTime Due_Date { get; set; }
    }
}
