namespace BribeBex.Entities.ViewModels
{
    using System.Collections.Generic;
    using BribeBex.Entities.Models;

    /// <summary>
    /// The View Model class for DATA09A (filters) table.
    /// </summary>
    public class DATA09AViewModel
    {
        /// <summary>
        /// The list of filters.
        /// </summary>
        public List<DATA09A> Data { get; set; }
    }
}
