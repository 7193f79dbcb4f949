namespace BribeBex.Entities.ViewModels
{
    using System.Collections.Generic;
    using BribeBex.Entities.Models;

    /// <summary>
    /// The View Model class for DATA07A (cat_exceptions) table.
    /// </summary>
    public class DATA07AViewModel
    {
        /// <summary>
        /// The list of category exceptions.
        /// </summary>
        public List<DATA07A> Data { get; set; }
    }
}
