/*
 * Holds an example contact: a numeric Id, first and last names, and a PrintAs display string.
 */
namespace AlneBex.ServiceModel.Relay.Models.Examples
{
    public class ContactDetails
    {
        public string FirstName { get; set; }
        public int Id { get; set; }
        public string LastName { get; set; }
        public string PrintAs { get; set; }
    }
}
