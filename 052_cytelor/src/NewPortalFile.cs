/*
 * Describes a newly shared file; PortalNotification may swap its sender and recipient IDs.
 */
namespace cytelor
{
    public class NewPortalFile
    {
        public NewPortalFile()
        {

        }

        public int id { get; set; }

        public int sent_to_id { get; set; }

        public int sent_from_id { get; set; }

        public string name { get; set; }


    }
}
