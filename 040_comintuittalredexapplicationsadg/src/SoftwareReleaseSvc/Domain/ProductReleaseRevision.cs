/*
 * Holds one release revision of a product: version strings, a release date kept as text, the
 * owning product's id, and its own id. Clone and CopyTo copy all six values.
 */
namespace com.intuit.talredex.applications.adg.RESTGateway.SoftwareReleaseSvc.Domain
{
    public class ProductReleaseRevision
    {

        public string major { get; set; }
        public string minor { get; set; }
        public string revision { get; set; }
        public string releaseDate { get; set; }
        public int productId { get; set; }
        public int id { get; set; }

        /// <summary>
        /// Every field is a string or an int, so this shallow copy is already fully independent.
        /// </summary>
        public ProductReleaseRevision Clone()
        {
            ProductReleaseRevision ret = new ProductReleaseRevision();

            ret.major = major;
            ret.minor = minor;
            ret.revision = revision;
            ret.releaseDate = releaseDate;
            ret.productId = productId;
            ret.id = id;

            return ret;
        }


        /// <summary>
        /// A null target is ignored. Otherwise every field of the target is overwritten.
        /// </summary>
        public void CopyTo(ProductReleaseRevision target)
        {
            if (target == null)
                return;

            target.major = major;
            target.minor = minor;
            target.revision = revision;
            target.releaseDate = releaseDate;
            target.productId = productId;
            target.id = id;

        }

    }
}
