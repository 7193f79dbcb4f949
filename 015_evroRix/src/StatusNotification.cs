/*
 * Describes a status message with display colors and an optional warning icon, stored as a table
 * entity keyed by its Guid and encoded creation date.
 */
using System;
using System.Security.Cryptography;

namespace evroRix
{
    public class StatusNotification : ITableEntitySignature
    {
        public Guid Guid { get; set; }
        public string CreatedDate { get; set; }
        public string StatusDesc { get; set; }
        public string StatusColor { get; set; }
        public bool DisplayWarningIcon { get; set; }
        public string WarningIconColor { get; set; }
        public bool Active { get; set; }

        public string PartitionKey => Guid.ToString();

        public string RowKey => CreatedDate.TableKeyEncode();
    }
}
