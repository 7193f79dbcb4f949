using System;
using Microsoft.Win32;

namespace otpnet
{
    /// <summary>
    /// otpnet's settings, kept with the product's others under Software\Dormetro\SecAttr: the
    /// current user's first, then the machine's.
    /// </summary>
    public static class OtpnetRegHelper
    {
        private const string Key = "Software\\Dormetro\\SecAttr";

        /// <summary>
        /// The value, or defaultValue when it is missing or unreadable; writeDefault stores the
        /// default for the current user so that it can be seen and changed.
        /// </summary>
        public static T GetKeyValue<T>(string name, T defaultValue, bool writeDefault)
        {
            try
            {
                foreach (var root in new[] { Registry.CurrentUser, Registry.LocalMachine })
                {
                    using (var key = root.OpenSubKey(Key, false))
                    {
                        object value = key == null ? null : key.GetValue(name, null);
                        if (value != null)
                        {
                            return (T)Convert.ChangeType(value, typeof(T));
                        }
                    }
                }

                if (writeDefault)
                {
                    SetKeyValue(name, defaultValue, true);
                }
            }
            catch (Exception ex)
            {
                Network.Log(LogLevel.Warn, "Could not read setting \"{0}\": {1}", name, ex.Message);
            }

            return defaultValue;
        }

        /// <summary>
        /// Stores the value for the current user; create makes the key when it is missing.
        /// </summary>
        public static void SetKeyValue<T>(string name, T value, bool create)
        {
            using (var key = create ? Registry.CurrentUser.CreateSubKey(Key) : Registry.CurrentUser.OpenSubKey(Key, true))
            {
                if (key != null)
                {
                    key.SetValue(name, value);
                }
            }
        }
    }
}
