using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core
{
    /// <summary>
    /// Represents the IDefaultFields.
    /// </summary>
    [ComVisible(true)]
    [Guid("AE26087E-C0D5-4DD0-A2C3-4C2CB1137542")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IDefaultFields
    {
        /// <summary>
        /// Gets a Count.
        /// </summary>
        int Count
        {
            // This is a read-only count; entries change only through Add and Remove.
            get;
        }
        /// <summary>
        /// Gets a <see cref="string" />.
        /// </summary>
        /// <param name="key">Provides information about key.</param>
        string this[string key]
        {
            // This indexer is get-only, so COM clients change entries through Add and Remove
            // rather than by assignment.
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
        /// <summary>
        /// Gets a Remove.
        /// </summary>
        /// <param name="key">Provides information about key.</param>
        /// <returns>Returns the bool</returns>
        bool Remove(string key);
        /// <summary>
        /// Gets a GetEnumerator.
        /// </summary>
        /// <returns>Returns the IEnumerator</returns>
        System.Collections.IEnumerator GetEnumerator();
    }
}
