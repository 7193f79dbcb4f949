/*
 * Provides reversible encoding of strings into table keys, the key interface the entities
 * implement, and a model pairing a market set with its ordered slides.
 */
using System;
using System.Collections.Generic;
using System.Security.Cryptography;
using System.Text;

namespace evroRix
{
    public static class ExtensionMethods
    {
        public static string TableKeyEncode(this string key)
        {
            if (key == null) return "";
            // UTF-8 bytes go to Base64 and '/' becomes '_': "ab?" gives "YWI/", stored as "YWI_".
            return Convert.ToBase64String(Encoding.UTF8.GetBytes(key)).Replace('/', '_');
        }
        public static string TableKeyDecode(this string key)
        {
            if (key == null) return "";
            // Reverses TableKeyEncode; input that isn't valid Base64 once '/' is restored throws
            // FormatException.
            byte[] hexBytes = Convert.FromBase64String(key.Replace('_', '/'));
            return Encoding.UTF8.GetString(hexBytes);
        }
    }

    public class MarketModel : MarketSet
    {
        public List<OrderedMarketSlide> Slides { get; set; }
    }

    public class OrderedMarketSlide : MarketSlide
    {
        public int Order { get; set; }
    }

    public interface ITableEntitySignature
    {
        string PartitionKey { get; }
        string RowKey { get; }
    }
}
