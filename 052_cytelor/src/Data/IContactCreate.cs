/*
 * Describes the fields needed to create a contact: names, spouse names, company, email, work
 * phone, and entity and contact type ids.
 */
using NodaTime;

namespace cytelor.Data
{
    public interface IContactCreate
    {
        string CompanyName { get; set; }
        string EmailAddress { get; set; }
        string FirstName { get; set; }
        string LastName { get; set; }
        string WorkPhone { get; set; }
        string SpouseFirstName { get; set; }
        string SpouseLastName { get; set; }
        int EntityTypeID { get; set; }
        int ContactTypeID { get; set; }
    }
}
