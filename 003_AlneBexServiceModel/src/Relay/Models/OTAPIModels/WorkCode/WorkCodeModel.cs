/*
 * Work code entry with id, billing rate, short and long descriptions, a text number and
 * timestamps.
 */
using System;

namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.WorkCode
{
    public class WorkCodeModel
    {
        public int Id { get; set; }

        public double BillingRate { get; set; }

        public string Description { get; set; }

        public string LongDescription { get; set; }

        public string Number { get; set; }

        public DateTime CreatedDate { get; set; }

        public DateTime? ModifiedDate { get; set; }
    }
}
