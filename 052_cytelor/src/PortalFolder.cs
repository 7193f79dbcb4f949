/*
 * Carries the settable properties of a portal folder for the IFolder interface, with due_date
 * stored as an int.
 */
using cytelor.Data;

namespace cytelor
{
    public class PortalFolder : IFolder
    {
        public int user_id { get; set; }
        public string name { get; set; }
        public int parent_id { get; set; }
        public int due_date { get; set; }
        public string phases { get; set; }
        public string status { get; set; }
    }
}
