/*
 * Names the collation types as short values, where MIN to MAX bound the valid range and DEFAULT is
 * the same value as STANDARD.
 */
namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Specifies the collation type.
    /// </summary>
    public enum CollationType : short
    {
        /// <summary>
        /// INVALID is -1, below MIN, so a MIN to MAX check rejects it.
        /// </summary>
        INVALID = -1,
        STANDARD = 0,
        BIG5HAN = 1,
        DICTIONARY = 2,
        DIRECT = 3,
        GB2312HAN = 4,
        PHONEBOOK = 5,
        PHONETIC = 6,
        PINYIN = 7,
        REFORMED = 8,
        SEARCH = 9,
        STROKE = 10,
        TRADITIONAL = 11,
        UNIHAN = 12,
        MIN = 0,
        MAX = 12,
        DEFAULT = 0
    };
}
