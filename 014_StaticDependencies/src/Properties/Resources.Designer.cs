namespace StaticDependencies.Properties
{
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal class Resources
    {

        private static global::System.Resources.ResourceManager resourceMan;

        private static global::System.Globalization.CultureInfo resourceCulture;

        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources()
        {
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if ((resourceMan == null))
                {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("StaticDependencies.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture
        {
            get
            {
                return resourceCulture;
            }
            set
            {
                resourceCulture = value;
            }
        }

        internal static byte[] DYMO_Common
        {
            get
            {
                object obj = ResourceManager.GetObject("DYMO_Common", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] DYMO_DLS_Runtime
        {
            get
            {
                object obj = ResourceManager.GetObject("DYMO_DLS_Runtime", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] DYMO_Label_Framework
        {
            get
            {
                object obj = ResourceManager.GetObject("DYMO_Label_Framework", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] ExtendedRichTextBox
        {
            get
            {
                object obj = ResourceManager.GetObject("ExtendedRichTextBox", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] Hunspellx86
        {
            get
            {
                object obj = ResourceManager.GetObject("Hunspellx86", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] Interop_DYMOBarcodeLib
        {
            get
            {
                object obj = ResourceManager.GetObject("Interop_DYMOBarcodeLib", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] Interop_DYMOPrintingSupportLib
        {
            get
            {
                object obj = ResourceManager.GetObject("Interop_DYMOPrintingSupportLib", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] Interop_IWshRuntimeLibrary
        {
            get
            {
                object obj = ResourceManager.GetObject("Interop_IWshRuntimeLibrary", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] Interop_profile
        {
            get
            {
                object obj = ResourceManager.GetObject("Interop_profile", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] Ionic_Zip
        {
            get
            {
                object obj = ResourceManager.GetObject("Ionic_Zip", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] LiveSwitch_TextControl
        {
            get
            {
                object obj = ResourceManager.GetObject("LiveSwitch_TextControl", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] Microsoft_Office_Interop_Outlook
        {
            get
            {
                object obj = ResourceManager.GetObject("Microsoft_Office_Interop_Outlook", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] MySql_Data
        {
            get
            {
                object obj = ResourceManager.GetObject("MySql_Data", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] NHunspell
        {
            get
            {
                object obj = ResourceManager.GetObject("NHunspell", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] NotifyIcon
        {
            get
            {
                object obj = ResourceManager.GetObject("NotifyIcon", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] otCryptoProvider
        {
            get
            {
                object obj = ResourceManager.GetObject("otCryptoProvider", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] PdfSharp
        {
            get
            {
                object obj = ResourceManager.GetObject("PdfSharp", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] RichTextEditor
        {
            get
            {
                object obj = ResourceManager.GetObject("RichTextEditor", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] Telerik_WinControls
        {
            get
            {
                object obj = ResourceManager.GetObject("Telerik_WinControls", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] Telerik_WinControls_GridView
        {
            get
            {
                object obj = ResourceManager.GetObject("Telerik_WinControls_GridView", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] Telerik_WinControls_RadChart
        {
            get
            {
                object obj = ResourceManager.GetObject("Telerik_WinControls_RadChart", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] Telerik_WinControls_Scheduler
        {
            get
            {
                object obj = ResourceManager.GetObject("Telerik_WinControls_Scheduler", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] Telerik_WinControls_Themes_Office2010
        {
            get
            {
                object obj = ResourceManager.GetObject("Telerik_WinControls_Themes_Office2010", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] Telerik_WinControls_UI
        {
            get
            {
                object obj = ResourceManager.GetObject("Telerik_WinControls_UI", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] Telerik_WinControls_UI_Design
        {
            get
            {
                object obj = ResourceManager.GetObject("Telerik_WinControls_UI_Design", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] TelerikCommon
        {
            get
            {
                object obj = ResourceManager.GetObject("TelerikCommon", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] TelerikData
        {
            get
            {
                object obj = ResourceManager.GetObject("TelerikData", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] Winsock_Orcas
        {
            get
            {
                object obj = ResourceManager.GetObject("Winsock_Orcas", resourceCulture);
                return ((byte[])(obj));
            }
        }

        internal static byte[] WPFToolkit
        {
            get
            {
                object obj = ResourceManager.GetObject("WPFToolkit", resourceCulture);
                return ((byte[])(obj));
            }
        }
    }
}
