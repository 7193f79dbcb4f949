namespace BribeBex.Entities.Models
{
    /// <summary>
    /// The Model class for DATA07A i.e. Category Exceptions table.
    /// </summary>
    public class DATA07A
    {
        /// <summary>
        /// Gets or sets Owner Id
        /// </summary>
        public int Owner_ID { get; set; }

        /// <summary>
        /// Gets or sets Owner Type
        /// </summary>
        public int Owner_Type { get; set; }

        /// <summary>
        /// Gets or sets Category Id
        /// </summary>
        public int Category_ID { get; set; }
    }
}
