namespace BribeBex.Entities.ViewModels
{
    using System.Collections.Generic;
    using BribeBex.Entities.Models;

    /// <summary>
    /// The View Model class for DATA02A (extended folders) table.
    /// </summary>
    public class DATA02AViewModel
    {
        /// <summary>
        /// The list of extended folders.
        /// </summary>
        public List<DATA02A> Data { get; set; }
    }
}
