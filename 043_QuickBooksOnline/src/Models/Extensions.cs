namespace QuickBooksOnline.Models
{
    /// <summary>
    /// Short forms used when building transactions.
    /// </summary>
    public static class Extensions
    {
        /// <summary>
        /// The object as T, or null when it is null or of another type.
        /// </summary>
        public static T AsType<T>(this object value) where T : class
        {
            return value as T;
        }

        public static bool IsNullOrEmpty(this string value)
        {
            return string.IsNullOrEmpty(value);
        }
    }
}
