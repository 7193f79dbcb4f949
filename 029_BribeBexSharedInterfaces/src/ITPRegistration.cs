using System;
using System.Runtime.InteropServices;

namespace BribeBex.SharedInterfaces
{
    /// <summary>
    /// Registers application with Selrirex
    /// </summary>
    [ComVisible(true)]
    [Guid("100A3F5E-9EA1-4BC9-8CBD-C55EFD9A6EF5")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ITPRegistration
    {
        /// <summary>
        /// Determines if an app is regsitered or not.
        /// </summary>
        /// <returns></returns>
        [DispId(1)]
        bool IsRegistered();

        /// <summary>
        /// Determines if an app is regsitered or not.
        /// </summary>
        /// <param name="appId"></param>
        /// <param name="taxYear"></param>
        /// <returns></returns>
        [DispId(3)]
        bool IsRegistered(string appId, int taxYear);

        /// <summary>
        /// Register's the application and returns sucess or failure.
        /// </summary>
        /// <param name="appId"></param>
        /// <param name="taxYear"></param>
        /// <returns></returns>
        [DispId(2)]
        TPSDKStatus Register(string appName, string appId, string taxYear);

        /// <summary>
        /// Register's the application and returns sucess or failure.
        /// </summary>
        /// <param name="appId"></param>
        /// <param name="taxYear"></param>
        /// <returns></returns>
        [DispId(4)]
        TPSDKStatus Register(string appName, string appId, string taxYear, IntPtr parentHwnd);
    }
}
