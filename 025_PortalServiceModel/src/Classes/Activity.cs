/*
 * Defines one history entry: who acted, their UserType, when, and which ActivityType of change
 * happened.
 */
using System;

namespace PortalServiceModel.Classes
{
    /// <summary>
    /// Values start at 1, so an unset default of 0 matches no named member.
    /// </summary>
    public enum ActivityType
    {
        Created = 1,
        Modified = 2,
        Deleted = 3,
        Uploaded = 4,
        Downloaded = 5
    }

    public class Activity
    {
        public int ID { get; set; }

        public string By { get; set; }
        public UserType ByType { get; set; }
        public DateTime DateTime { get; set; }
        public ActivityType Type { get; set; }
    }
}
