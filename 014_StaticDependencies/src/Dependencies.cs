namespace StaticDependencies
{
    using System;
    using System.Collections.Generic;
    using System.Reflection;
    using StaticDependencies.Properties;

    public class Dependencies
    {
        private static Dictionary<string, Assembly> Cached;

        /// <summary>
        /// Resolves a missing dependency from an embedded copy; e.Name is a display name such as
        /// "PdfSharp, Version=..., Culture=neutral".
        /// </summary>
        public static Assembly GetAssembly(ResolveEventArgs e)
        {
            Assembly assembly = null;
            AssemblyName name = new AssemblyName(e.Name);
            string str = name.Name.ToLower();
            // Match is on the lowercased simple name only, so version, culture and public key
            // token in e.Name are ignored and any requested version gets the one embedded copy.
            switch (str)
            {
                case "extendedrichtextbox":
                    // Each call loads the bytes again and returns a new Assembly instance; nothing
                    // here keeps or reuses an earlier load.
                    return Assembly.Load(Resources.ExtendedRichTextBox);

                case "ionic.zip":
                    return Assembly.Load(Resources.Ionic_Zip);

                case "richtexteditor":
                    return Assembly.Load(Resources.RichTextEditor);

                case "hardcodet.wpf.taskbarnotification":
                // Two simple names map to the same embedded bytes, so either request yields the
                // same assembly.
                case "notifyicon":
                    return Assembly.Load(Resources.NotifyIcon);

                case "mysql.data":
                    return Assembly.Load(Resources.MySql_Data);

                case "nhunspell":
                    return Assembly.Load(Resources.NHunspell);

                case "hunspellx86":
                    return Assembly.Load(Resources.Hunspellx86);

                case "otcryptoprovider":
                    return Assembly.Load(Resources.otCryptoProvider);

                case "telerikdata":
                    return Assembly.Load(Resources.TelerikData);

                case "telerikcommon":
                    return Assembly.Load(Resources.TelerikCommon);

                case "telerik.wincontrols":
                    return Assembly.Load(Resources.Telerik_WinControls);

                case "telerik.wincontrols.ui":
                    return Assembly.Load(Resources.Telerik_WinControls_UI);

                case "telerik.wincontrols.ui.design":
                    return Assembly.Load(Resources.Telerik_WinControls_UI_Design);

                case "telerik.wincontrols.themes.office2010":
                    return Assembly.Load(Resources.Telerik_WinControls_Themes_Office2010);

                case "telerik.wincontrols.scheduler":
                    return Assembly.Load(Resources.Telerik_WinControls_Scheduler);

                case "telerik.wincontrols.radchart":
                    return Assembly.Load(Resources.Telerik_WinControls_RadChart);

                case "telerik.wincontrols.gridview":
                    return Assembly.Load(Resources.Telerik_WinControls_GridView);

                case "dymo.common":
                    return Assembly.Load(Resources.DYMO_Common);

                case "dymo.dls.runtime":
                    return Assembly.Load(Resources.DYMO_DLS_Runtime);

                case "dymo.label.framework":
                    return Assembly.Load(Resources.DYMO_Label_Framework);

                case "interop.dymobarcodelib":
                    return Assembly.Load(Resources.Interop_DYMOBarcodeLib);

                case "interop.dymoprintingsupportlib":
                    return Assembly.Load(Resources.Interop_DYMOPrintingSupportLib);

                case "wpftoolkit":
                    return Assembly.Load(Resources.WPFToolkit);

                case "pdfsharp":
                    return Assembly.Load(Resources.PdfSharp);

                case "liveswitch.textcontrol":
                    return Assembly.Load(Resources.LiveSwitch_TextControl);

                case "profile":
                case "interop.profile":
                    return Assembly.Load(Resources.Interop_profile);
            }
            // Unknown names return null, which lets the runtime go on to other resolvers or report
            // the load failure.
            return assembly;
        }

        public static Assembly GetEmbedded(AssemblyName name)
        {
            // Lazily creates the cache on first use.
            if (Cached == null)
            {
                PopulateCache();
            }
            // Keys are compared against the full display name from AssemblyName.ToString(), so a
            // version or token difference misses.
            if (Cached.ContainsKey(name.ToString()))
            {
                return Cached[name.ToString()];
            }
            return null;
        }

        public static void PopulateCache()
        {
            // Replaces any existing cache with an empty one, so every lookup after this returns
            // null until entries are added elsewhere.
            Cached = new Dictionary<string, Assembly>();
        }
    }
}
