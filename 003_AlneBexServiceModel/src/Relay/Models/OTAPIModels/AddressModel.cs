/*
 * Plain postal address holder with three free-text lines, city, country, state text, optional
 * state id and zip, nested by the contact, alternate contact and dependent models.
 */
namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels
{
    public class AddressModel
    {
        public string AddressLine1 { get; set; }

        public string AddressLine2 { get; set; }

        public string AddressLine3 { get; set; }

        public string City { get; set; }

        public string Country { get; set; }

        public string State { get; set; }

        public int? StateId { get; set; }

        public string Zip { get; set; }
    }
}
