/*
 * DeltaModel is a change set that holds added, edited and deleted items as untyped object lists.
 * The two small models identify an item by Guid or by int id.
 */
using System;
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.Delta
{
    public class DeltaModel
    {
        /// <summary>
        /// All three lists start empty, so callers can append without null checks.
        /// </summary>
        public DeltaModel()
        {
            Add = new List<object>();
            Edit = new List<object>();
            Delete = new List<object>();
        }

        public List<object> Add { get; set; }

        public List<object> Edit { get; set; }

        public List<object> Delete { get; set; }
    }

    public class DeltaItemGuidIdModel
    {
        public Guid ExternalIdentifier { get; set; }
    }

    public class DeltaItemIntIdModel
    {
        public int Id { get; set; }
    }
}
