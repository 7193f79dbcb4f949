namespace BribeBex.Entities.ViewModels
{
    using System.Collections.Generic;
    using BribeBex.Entities.Models;

    /// <summary>
    /// The View Model class for DATA06A (issues) table.
    /// </summary>
    public class DATA06AViewModel
    {
        /// <summary>
        /// The list of issues.
        /// </summary>
        public List<DATA06A> Data { get; set; }
    }
}
