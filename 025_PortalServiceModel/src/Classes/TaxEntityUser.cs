/*
 * Joins a user to a tax entity; User.TaxEntities reads through these links.
 */
namespace PortalServiceModel.Classes
{
    public class TaxEntityUser
    {
        public TaxEntity TaxEntity { get; set; }
        public int TaxEntity_ID { get; set; }

        public User User { get; set; }
        public string User_ID { get; set; }
    }
}
