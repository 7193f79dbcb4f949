namespace BribeBex.Entities.Models
{
    using System;

    /// <summary>
    /// The Model class for DATA11A i.e. cat_inherited table.
    /// The field names should match to the database.
    /// </summary>
    public class DATA11A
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
