namespace BribeBex.Entities.ViewModels
{
    using System.Collections.Generic;
    using BribeBex.Entities.Models;

    /// <summary>
    /// The View Model class for DATA03A (documents) table.
    /// </summary>
    public class DATA03AViewModel
    {
        /// <summary>
        /// The list of documents.
        /// </summary>
        public List<DATA03A> Data { get; set; }
    }
}
