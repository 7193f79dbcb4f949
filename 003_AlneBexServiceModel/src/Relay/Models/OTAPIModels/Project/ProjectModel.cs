/*
 * Project belonging to a contact, keyed by int id and Guid, with display name, description,
 * completion flag, optional completion date and timestamps.
 */
using System;

namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.Project
{
    public class ProjectModel
    {
        public int Id { get; set; }

        public int ContactId { get; set; }

        public Guid ContactExtId { get; set; }

        public string FileAs { get; set; }  

        public string Description { get; set; }

        public bool Completed { get; set; }

        public DateTime? CompletedDate { get; set; }

        public DateTime CreatedDate { get; set; }

        public DateTime? ModifiedDate { get; set; }
    }
}
