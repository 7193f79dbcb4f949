/*
 * Computes a 32-bit FNV-1a style hash of a string: each UTF-16 char is XOR-ed into the hash, which
 * is then multiplied by the prime with wrap-around.
 */
using System;

namespace Renbevia.DotNetDSI.DataEngine
{
    sealed class FNV32HashUtil
    {
        internal static UInt32 ComputeStringHash(string s)
        {
            const UInt32 FNV32BitInitializer = 0x811C9DC5;
            const UInt32 FNV32BitPrime = 0x01000193;

            unchecked // Overflow is deliberate and expected
            {
                UInt32 hash = 0;

                // A null string hashes to 0, while an empty string returns the initializer
                // unchanged.
                if (null != s)
                {
                    hash = FNV32BitInitializer;
                    for (int i = 0; i < s.Length; i++)
                    {
                        hash = (((UInt32)s[i]) ^ hash) * FNV32BitPrime;
                    }
                }

                return hash;
            }
        }
    }
}
