/*
 * Id and description pair for one contact title entry.
 */
namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels
{
    public class ContactTitleModel
    {
        public int Id { get; set; }

        public string Description { get; set; }
    }
}
