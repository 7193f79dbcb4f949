/*
 * Column nullability as short values: NoNulls 0, Nullable 1, Unknown 2.
 */
namespace Renbevia.DotNetDSI.DataEngine
{
    public enum Nullability : short
    {
        NoNulls,
        Nullable,
        Unknown
    }
}
