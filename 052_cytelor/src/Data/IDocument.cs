using LinqLayer;

namespace cytelor.Data
{
    /// <summary>
    /// Represents a Document queued to be imported to SQL Server.
    /// </summary>
    public interface IDocument
    {
        #region Properties
        /// <summary>
        /// Client's MSMS ContactID. Used to authenticate the client properly.
        /// </summary>
        int ContactID { get; set; }

        /// <summary>
        /// SQL Server DocumentDatabaseID, this is the primary index.
        /// </summary>
        int DocumentID { get; set; }

        /// <summary>
        /// Physical Location on the local network/drive.
        /// </summary>
        string PhysicalLocation { get; set; }

        /// <summary>
        /// The Document's MSMS PortalID.
        /// On the client's database (MSMS) this corresponds to DocumentDatabase.PortalDocumentId.
        /// </summary>
        int PortalID { get; set; }

        /// <summary>
        /// ProjectID related to the document. Can be NULL, indicating no specified relation to a project.
        /// </summary>
        int? ProjectID { get; set; }
        #endregion
    }
}
