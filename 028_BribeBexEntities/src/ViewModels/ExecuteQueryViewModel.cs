namespace BribeBex.Entities.ViewModels
{
    /// <summary>
    /// The View Model for the Execute SQL Query.
    /// </summary>
    public class ExecuteQueryViewModel
    {
        /// <summary>
        /// The result of the query can be any type therefore we keep it as object.
        /// </summary>
        public object Data { get; set; }
    }
}
