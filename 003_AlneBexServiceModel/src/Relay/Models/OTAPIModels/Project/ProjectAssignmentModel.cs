/*
 * Assignment within a project, linked to a contact by int id and Guid, with a description and
 * timestamps.
 */
using System;

namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.Project
{
    public class ProjectAssignmentModel
    {
        public int Id { get; set; }

        public int ProjectId { get; set; }

        public int ContactId { get; set; }

        public Guid ContactExtId { get; set; }

        public string Description { get; set; }


        public DateTime CreatedDate { get; set; }

        public DateTime? ModifiedDate { get; set; }
    }
}
