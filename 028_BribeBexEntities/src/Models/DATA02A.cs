namespace BribeBex.Entities.Models
{
    using System;

    /// <summary>
    /// The Model class for DATA02A table i.e. extended folders table. 
    /// The field names should match to the database.
    /// </summary>
    public class DATA02A
    {
        /// <summary>
        /// Gets or sets Ext Info Id
        /// </summary>
        public int Ext_Info_ID { get; set; }

        /// <summary>
        /// Gets or sets Folder Id
        /// </summary>
        public int Folder_ID { get; set; }

        /// <summary>
        /// Gets or sets Full Name
        /// </summary>
        public string Full_Name { get; set; }

        /// <summary>
        /// Gets or sets Email
        /// </summary>
        public string Email { get; set; }

        /// <summary>
        /// Gets or sets FAX
        /// </summary>
        public string FAX { get; set; }

        /// <summary>
        /// Gets or sets GUID
        /// </summary>
        public Guid GUID { get; set; }

        /// <summary>
        /// Gets or sets Import Id
        /// </summary>
        public string Import_ID { get; set; }
    }
}
