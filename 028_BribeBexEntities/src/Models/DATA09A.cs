namespace BribeBex.Entities.Models
{
    using System;

    /// <summary>
    /// The Model class for DATA09A table i.e. FILTERS table.
    /// The field names should match to the database.
    /// </summary>
    public class DATA09A
    {
        /// <summary>
        /// Gets or sets Filter Id
        /// </summary>
        public int Filter_ID { get; set; }

        /// <summary>
        /// Gets or sets Filter Name.
        /// </summary>
        public string Filter_Name { get; set; }

        /// <summary>
        /// Gets or sets Filter Definition
        /// </summary>
        public string Filter_Definition { get; set; }

        /// <summary>
        /// Gets or sets GUID
        /// </summary>
        public Guid GUID { get; set; }

        /// <summary>
        /// Gets or sets Filter type
        /// </summary>
        public int Filter_Type { get; set; }
    }
}
