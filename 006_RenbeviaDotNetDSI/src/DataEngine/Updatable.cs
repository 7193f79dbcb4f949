/*
 * Column write access as short values: ReadOnly 0, Write 1, Unknown 2.
 */
namespace Renbevia.DotNetDSI.DataEngine
{
    public enum Updatable : short
    {
        ReadOnly,
        Write,
        Unknown
    }
}
