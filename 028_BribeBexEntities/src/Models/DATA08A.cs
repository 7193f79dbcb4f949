namespace BribeBex.Entities.Models
{
    /// <summary>
    /// The Model class for DATA08A i.e. cat_fixed table.
    /// </summary>
    public class DATA08A
    {
        /// <summary>
        /// Gets or sets Category Id
        /// </summary>
        public int Category_ID { get; set; }

        /// <summary>
        /// Gets or sets Category Name
        /// </summary>
        public string Category_Name { get; set; }

        /// <summary>
        /// Gets or sets Owner Type
        /// </summary>
        public int Owner_Type { get; set; }

        /// <summary>
        /// Gets or sets a flag indicating whether Fixed or not.
        /// </summary>
        public bool Fixed { get; set; }
    }
}
