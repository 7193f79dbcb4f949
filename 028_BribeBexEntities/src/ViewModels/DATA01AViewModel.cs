namespace BribeBex.Entities.ViewModels
{
    using System.Collections.Generic;
    using BribeBex.Entities.Models;

    /// <summary>
    /// The View Model class for DATA01A (Folders) table.
    /// </summary>
    public class DATA01AViewModel
    {
        /// <summary>
        /// The list of folders.
        /// </summary>
        public List<DATA01A> Data { get; set; }
    }
}
