using LinqLayer;

namespace cytelor.Data
{
    /// <summary>
    /// Represents a folder.
    /// </summary>
    public interface IFolder
    {
        #region Properties
        /// <summary>
        /// Owning user identifier.
        /// </summary>
        int user_id { get; set; }

        /// <summary>
        /// Folder Name
        /// </summary>
        string name { get; set; }

        /// <summary>
        /// Parent Position.
        /// </summary>
        int parent_id { get; set; }

        /// <summary>
        /// Date in Int form
        /// </summary>
        int due_date { get; set; }

        /// <summary>
        /// Selected Phases
        /// </summary>
        string phases { get; set; }

        /// <summary>
        /// Selected Status
        /// </summary>
        string status { get; set; }

        #endregion
    }
}
