namespace BribeBex.Entities.ViewModels
{
    using System.Collections.Generic;
    using BribeBex.Entities.Models;

    /// <summary>
    /// The View Model class for DATA11A (cat_inherited) table.
    /// </summary>
    public class DATA11AViewModel
    {
        /// <summary>
        /// The list of meta data definitions.
        /// </summary>
        public List<DATA11A> Data { get; set; }
    }
}
