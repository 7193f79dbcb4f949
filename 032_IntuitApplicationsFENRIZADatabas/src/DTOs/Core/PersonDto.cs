/*
 * Mutable person record keyed by PersonID, carrying name, identifier, dates and nullable status
 * flags; INDTaxReturnDto uses it for taxpayer and spouse, and SubClientDto for a sub-client
 * person.
 */
namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core
{
    /// <summary>
    /// this will contain the basic data to retrieve information from Person table.
    /// </summary>
    public class PersonDto
    {
        public long PersonID { get; set; }

        public string FirstName { get; set; }

        public string LastName { get; set; }

        public string SocialSecurityNumber { get; set; }

        public System.DateTime? DateOfBirth { get; set; }

        public System.DateTime? DateOfDeath { get; set; }

        public bool? IsBlind { get; set; }

        public bool? IsDisabled { get; set; }

        public bool? IsRetired { get; set; }

        public bool? IsDeaf { get; set; }
        public bool? IsQualified { get; set; }
        public string Occupation { get; set; }
        public long? OccupationID { get; set; }

        public string Title { get; set; }

        /// <summary>
        /// ContactID and Contact are set separately; changing one does not update the other.
        /// </summary>
        public long? ContactID { get; set; }
        public ContactDto Contact { get; set; }
    }
}
