using System.Runtime.InteropServices;

namespace BribeBex.LibAccess
{
    /// <summary>
    /// ILibAccess Interface for the first library (ex: Core.dll)
    /// </summary>
    [ComVisible(true)]
    [Guid("E1BD05BB-BD4C-4E17-A9E6-5B1C44B449AC")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface ILibAccess
    {
        /// <summary>
        ///  Encrypts the stream files
        /// </summary>
        /// <param name="inFileName">Stream input file path and name</param>
        /// <param name="outFileName">Stream output file path and name</param>
        void DoEncryptFile(string inFileName, string outFileName);

        /// <summary>
        /// Get the Cipher Key
        /// </summary>
        /// <returns>Cipher Key</returns>
        string GetCipherKey();

        /// <summary>
        /// Provides the desire class instance dynamically loading the specified assembly dll 
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="dllName"> the reuqire dll name </param>
        /// <param name="className"> the reuqired class name </param>
        /// <returns></returns>
        T CreateInstance<T>(string dllName, string className) where T : class;
    }
}
