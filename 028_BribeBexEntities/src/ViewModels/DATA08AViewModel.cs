namespace BribeBex.Entities.ViewModels
{
    using System.Collections.Generic;
    using BribeBex.Entities.Models;

    /// <summary>
    /// The View Model class for DATA08A (cat_fixed) table.
    /// </summary>
    public class DATA08AViewModel
    {
        /// <summary>
        /// The list of meta data definitions.
        /// </summary>
        public List<DATA08A> Data { get; set; }
    }
}
