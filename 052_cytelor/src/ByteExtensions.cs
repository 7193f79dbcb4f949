/*
 * Renders a byte array as lowercase hex with two digits per byte, so {0x0A, 0xFF} gives "0aff";
 * null gives an empty string.
 */
namespace cytelor
{
    public static class ByteExtensions
    {
        public static string ToHex(this byte[] source)
        {
            if (source == null) return "";

            string r = "";
            foreach (byte b in source)
                r = r + b.ToString("x2");

            return r;
        }
    }
}
