using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core
{
    /// <summary>
    /// Represents the IStringDictionary.
    /// </summary>
    [ComVisible(true)]
    [Guid("8960B384-E2DA-4224-9140-82512C701884")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IStringDictionary
    {
        /// <summary>
        /// Gets a <see cref="string" />.
        /// </summary>
        /// <param name="key">Provides information about key.</param>
        string this[string key]
        {
            // This is get-only, so an existing key cannot be overwritten through this interface.
            get;
        }
        /// <summary>
        /// Gets a Add.
        /// </summary>
        /// <param name="key">Provides information about key.</param>
        /// <param name="value">Provides information about value.</param>
        void Add(string key, string value);
        /// <summary>
        /// Gets a ContainsKey.
        /// </summary>
        /// <param name="key">Provides information about key.</param>
        /// <returns>Returns the bool</returns>
        bool ContainsKey(string key);
    }
}
