/*
 * COM-visible enumeration of database slots numbered one through eight, with zero reserved for
 * unknown.
 */
using System;
using System.Runtime.InteropServices;

namespace BribeBex.SharedInterfaces
{
    [ComVisible(true)]
    [Guid("9671AADB-C4E0-4F5D-8314-2DCC225653A4")]
    public enum DbIndex
    {
        unknown = 0,
        One = 1,
        Two = 2,
        Three = 3,
        Four = 4,
        Five = 5,
        Six = 6,
        Seven = 7,
        Eight = 8
    }
}
