using System;
using System.Runtime.InteropServices;

namespace BribeBex.SharedInterfaces
{
    /// <summary>
    /// Different Access modes to describe the access privilages of PD fields.
    /// </summary>
    [ComVisible(true)]
    [Guid("4D90AF29-8B65-4A68-ACE6-5A0013924775")]
    public enum AccessMode
    {
        /// <summary>
        /// Stored values are what COM clients pass, so the numbers must stay fixed.
        /// </summary>
        Hidden = 0,          
        ReadOnly = 1,
        ReadWrite = 2
    };
}
