/*
 * Three id and description lookup shapes, one each for contact, event and location types,
 * identical in layout.
 */
using System;

namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.Type
{
    public class ContactTypeModel
    {
        public int Id { get; set; }

        public string Description { get; set; }
    }

    public class EventTypeModel
    {
        public int Id { get; set; }

        public string Description { get; set; }
    }

    public class LocationTypeModel
    {
        public int Id { get; set; }

        public string Description { get; set; }
    }
}
