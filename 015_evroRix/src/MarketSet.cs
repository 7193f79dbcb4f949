/*
 * Describes a named market set, stored as a table entity keyed by its Guid and its encoded
 * creation date.
 */
using System;
using System.Security.Cryptography;

namespace evroRix
{
    public class MarketSet : ITableEntitySignature
    {
        public Guid Guid { get; set; }
        public string CreatedDate { get; set; }
        public DateTime ModifiedDate { get; set; }
        public string SetName { get; set; }
        public bool CurrentSet { get; set; }
        public string Notes { get; set; }
        public string PartitionKey => Guid.ToString();

        /// <summary>
        /// A null CreatedDate encodes to an empty row key.
        /// </summary>
        public string RowKey => CreatedDate.TableKeyEncode();
    }
}
