/*
 * Links one slide to one market set, keyed by set id then slide id, so each pair is a single row.
 */
using System;

namespace evroRix
{
    public class MarketSetSlideRel : ITableEntitySignature {
        public Guid MarketSetID { get; set; }
        public Guid SlideInfoID { get; set; }
        public int SortOrder { get; set; }

        public string PartitionKey => MarketSetID.ToString();

        public string RowKey => SlideInfoID.ToString();
    }
}
