using System.IO;

namespace otSvcShared.Properties
{
    /// <summary>
    /// Resources carried inside this assembly.
    /// </summary>
    internal static class Resources
    {
        /// <summary>
        /// The zip library's assembly image, embedded at build time from the DotNetZip package.
        /// </summary>
        internal static byte[] Ionic_Zip
        {
            get
            {
                using (var s = typeof(Resources).Assembly.GetManifestResourceStream("otSvcShared.Properties.Ionic_Zip"))
                using (var m = new MemoryStream())
                {
                    s.CopyTo(m);
                    return m.ToArray();
                }
            }
        }
    }
}
