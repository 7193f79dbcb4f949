/*
 * Id and name pair for one country entry.
 */
namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.Country
{
    public class CountryModel
    {
        public int Id { get; set; }
        public string Name { get; set; }
    }
}
