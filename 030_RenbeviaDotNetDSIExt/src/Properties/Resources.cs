using System;
using Renbevia.DotNetDSI;

namespace Renbevia.DotNetDSIExt.Properties
{
    /// <summary>
    /// A strongly-typed resource class, for looking up localized strings, etc.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Renbevia.CodeGenerators.Tools.StronglyTypedResourceBuilderEx", "1.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Reflection.Obfuscation(Exclude = true, ApplyToMembers = true)]
    public class Resources
    {
        /// <summary>
        /// Resource key names as constants, so callers can refer to keys without spelling the
        /// strings out.
        /// </summary>
        public class ResourceNames
        {
            public const string CURSOR_TYPE_NOT_SUPPORTED = "CURSOR_TYPE_NOT_SUPPORTED";
            public const string DATAENGINE_PROP_NOT_FOUND = "DATAENGINE_PROP_NOT_FOUND";
            public const string INVALID_FUNC_CALL = "INVALID_FUNC_CALL";
        }

        /// <summary>
        /// Created lazily by the ResourceManager property.
        /// </summary>
        private static MultiSourceResourceManager _resourceManager;

        private static object _internalSyncObject;

        private static global::System.Globalization.CultureInfo _resourceCulture;

        /// <summary>The lock to use in thread-safe code.</summary>
        /// <value>The lock object.</value>
        public static object InternalSyncObject
        {
            get
            {
                if (_internalSyncObject == null)
                {
                    // CompareExchange installs the lock object only if it is still null, so racing
                    // threads all end up with the same object.
                    System.Threading.Interlocked.CompareExchange(ref _internalSyncObject, new System.Object(), null);
                }
                return _internalSyncObject;
            }
        }

        /// <summary>
        /// Returns the cached <see cref="System.Resources.ResourceManager"/> instance used by this class.
        /// </summary>
        /// <value>The cached <see cref="System.Resources.ResourceManager"/>.</value>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static MultiSourceResourceManager ResourceManager
        {
            get
            {
                // Double-checked locking. The outer test skips the lock once the manager exists,
                // and the inner test stops two threads from both creating it.
                if (object.ReferenceEquals(_resourceManager, null))
                {
                    lock (InternalSyncObject)
                    {
                        if (object.ReferenceEquals(_resourceManager, null))
                        {
                            // Exchange publishes the new manager with a full fence, so other
                            // threads never see it half-built.
                            System.Threading.Interlocked.Exchange(ref _resourceManager, new MultiSourceResourceManager("Renbevia.DotNetDSIExt.Properties.Resources", typeof(Resources).Assembly));
                        }
                    }
                }
                return _resourceManager;
            }
        }

        /// <summary>
        /// Overrides the current thread's <see cref="System.Threading.Thread.CurrentUICulture"/> property for all
        /// resource lookups using this strongly typed resource class.
        /// </summary>
        /// <value>The override culture.</value>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Globalization.CultureInfo Culture
        {
            get
            {
                // Null means each lookup follows the current thread's UI culture.
                return _resourceCulture;
            }
            set
            {
                _resourceCulture = value;
            }
        }

        /// <summary>
        /// The requested cursor type is not supported.
        /// </summary>
        public static System.String CURSOR_TYPE_NOT_SUPPORTED
        {
            get
            {
                // The lookup uses the override culture when one is set.
                return ResourceManager.GetString("CURSOR_TYPE_NOT_SUPPORTED", _resourceCulture);
            }
        }

        /// <summary>
        /// The requested property was not found in the data engine.
        /// </summary>
        public static System.String DATAENGINE_PROP_NOT_FOUND
        {
            get
            {
                return ResourceManager.GetString("DATAENGINE_PROP_NOT_FOUND", _resourceCulture);
            }
        }

        /// <summary>
        /// An invalid function has been called.
        /// </summary>
        public static System.String INVALID_FUNC_CALL
        {
            get
            {
                return ResourceManager.GetString("INVALID_FUNC_CALL", _resourceCulture);
            }
        }

        /// <summary>
        /// Gets a localized string similar to "The requested cursor type, {0}, is not supported.".
        /// </summary>
        public static string CURSOR_TYPE_NOT_SUPPORTEDFormat(object arg0)
        {
            // Formats with the override culture, which may be null. The text fills {0} with arg0.
            return string.Format(_resourceCulture, CURSOR_TYPE_NOT_SUPPORTED, arg0);
        }
    }
}
