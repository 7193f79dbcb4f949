using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core
{
    /// <summary>
    /// Represents the ISubClient.
    /// </summary>
    [ComVisible(true)]
    [Guid("8DB88473-5E68-469E-A9F0-FD41C9BD4A01")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ISubClient
    {
        /// <summary>
        /// Gets or sets a <see cref="SubClientID"/>.
        /// </summary>
        long SubClientID
        {
            // The ID is the stored key, whereas SubClientNumber is the position-like number that
            // AddSubClient, DeleteSubClient and RenumberSubClients work with.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="SubClientNumber"/>.
        /// </summary>
        long SubClientNumber
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="Relationship"/>.
        /// </summary>
        string Relationship
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="TypeOfEntity"/>.
        /// </summary>
        string TypeOfEntity
        {
            get;
            set;
        }
        /// <summary>
        /// Gets a Person.
        /// </summary>
        IPerson Person
        {
            // A sub-client has both Person and Organisation accessors; TypeOfEntity decides which
            // of them applies.
            get;
        }
        /// <summary>
        /// Gets a Organisation.
        /// </summary>
        IOrganisation Organisation
        {
            get;
        }
    }
}
