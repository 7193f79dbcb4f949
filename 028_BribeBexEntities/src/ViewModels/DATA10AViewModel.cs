namespace BribeBex.Entities.ViewModels
{
    using System.Collections.Generic;
    using BribeBex.Entities.Models;

    /// <summary>
    /// The View Model class for DATA10A (internal_query) table.
    /// </summary>
    public class DATA10AViewModel
    {
        /// <summary>
        /// The List of Queries.
        /// </summary>
        public List<DATA10A> Data { get; set; }
    }
}
