using System;

namespace otpnetFileSystem.Events
{
    public class PercentUpdatedEventArgs : EventArgs
    {
        /// <summary>
        /// Gets or sets the message identifier.
        /// </summary>
        /// <value>
        /// The message identifier.
        /// </value>
        public int MessageID { get; set; }
        /// <summary>
        /// Gets or sets the original name of the file.
        /// </summary>
        /// <value>
        /// The name of the original file.
        /// </value>
        public string OriginalFileName { get; set; }
        /// <summary>
        /// Gets or sets the name of the save as file.
        /// </summary>
        /// <value>
        /// The name of the save as file.
        /// </value>
        public string SaveAsFileName { get; set; }
        /// <summary>
        /// Gets or sets the full saved file path
        /// </summary>
        /// <value>
        /// The full name of the save as file.
        /// </value>
        public string FullSavePath { get; set; }
        /// <summary>
        /// Gets or sets the type.
        /// </summary>
        /// <value>
        /// The type.
        /// </value>
        public OperationType Type { get; set; }

        /// <summary>
        /// Gets or sets the percentage.
        /// </summary>
        /// <value>
        /// The percentage.
        /// </value>
        public double Percent { get; set; }

        /// <summary>
        /// Gets or sets the thread identifier.
        /// </summary>
        /// <value>
        /// The thread identifier.
        /// </value>
        public int ThreadID { get; set; }
    }
    
    /// <summary>
    /// Operation complete event arguments
    /// </summary>
    public class OperationCompleteEventArgs : EventArgs
    {
        /// <summary>
        /// Gets or sets the message identifier.
        /// </summary>
        /// <value>
        /// The message identifier.
        /// </value>
        public int MessageID { get; set; }
        /// <summary>
        /// Gets or sets the original name of the file.
        /// </summary>
        /// <value>
        /// The name of the original file.
        /// </value>
        public string OriginalFileName { get; set; }
        /// <summary>
        /// Gets or sets the name of the save as file.
        /// </summary>
        /// <value>
        /// The name of the save as file.
        /// </value>
        public string SaveAsFileName { get; set; }
        /// <summary>
        /// Gets or sets the full saved file path
        /// </summary>
        /// <value>
        /// The full name of the save as file.
        /// </value>
        public string FullSavePath { get; set; }
        /// <summary>
        /// Gets or sets the type.
        /// </summary>
        /// <value>
        /// The type.
        /// </value>
        public OperationType Type { get; set; }
        /// <summary>
        /// Gets or sets the thread identifier.
        /// </summary>
        /// <value>
        /// The thread identifier.
        /// </value>
        public int ThreadID { get; set; }
    }

    public enum OperationType
    {
        Encryption,
        Decryption,
        Upload,
        Download
    }

    
}
