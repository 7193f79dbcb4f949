namespace BribeBex.Entities.Models
{
    using System;

    /// <summary>
    /// The Model class for DATA01A i.e. FOLDERS table.
    /// </summary>
    public class DATA01A
    {
        /// <summary>
        /// Gets or sets Folder Id
        /// </summary>
        public int Folder_ID { get; set; }

        /// <summary>
        /// Gets or sets Folder Name
        /// </summary>
        public string Folder_Name { get; set; }

        /// <summary>
        /// Gets or sets Folder Pwd
        /// </summary>
        public string Folder_Pwd { get; set; }

        /// <summary>
        /// Gets or sets Folder Type
        /// </summary>
        public int Folder_Type { get; set; }

        /// <summary>
        /// Gets or sets Parent Id
        /// </summary>
        public int Parent_ID { get; set; }

        /// <summary>
        /// Gets or sets the Folder hierarchy.
        /// </summary>
        public string PidPath { get; set; }

        /// <summary>
        /// Gets or sets Ext Folder Type
        /// </summary>
        public int Ext_Folder_Type { get; set; }

        /// <summary>
        /// Gets or sets GUID
        /// </summary>
        public Guid GUID { get; set; }

        /// <summary>
        /// Gets or sets Last Modified
        /// </summary>
        public DateTime Last_Modified { get; set; }

        /// <summary>
        /// Gets or sets Root Folder Id
        /// </summary>
        public int RootFolder_ID { get; set; }

        /// <summary>
        /// Gets or sets a flag indicating whether Deleted.
        /// </summary>
        public bool Deleted { get; set; }

        /// <summary>
        /// Gets or sets Folder Path
        /// </summary>
        public string Folder_Path { get; set; }

        /// <summary>
        /// Gets or sets Folder Pswd Encoding
        /// </summary>
        public int Folder_Pwd_Encoding { get; set; }
    }
}
