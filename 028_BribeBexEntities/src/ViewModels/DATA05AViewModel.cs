namespace BribeBex.Entities.ViewModels
{
    using System.Collections.Generic;
    using BribeBex.Entities.Models;

    /// <summary>
    /// The View Model class for DATA05A (activities) table.
    /// </summary>
    public class DATA05AViewModel
    {
        /// <summary>
        /// The list of activities.
        /// </summary>
        public List<DATA05A> Data { get; set; }
    }
}
