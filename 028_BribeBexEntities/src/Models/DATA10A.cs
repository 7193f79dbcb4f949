namespace BribeBex.Entities.Models
{
    /// <summary>
    /// The Model class for DATA10A table i.e. Internal Queries.
    /// The field names should match to the database.
    /// </summary>
    public class DATA10A
    {
        /// <summary>
        /// Gets or sets the Name of the execute SQL query.
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Gets or sets the Value of execute SQL query.
        /// </summary>
        public string Value { get; set; }
    }
}
