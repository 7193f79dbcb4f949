/*
 * Resolves assembly requests from DLLs embedded as byte-array resources. GetAssembly takes an
 * assembly resolve event's arguments and looks for an already loaded copy with the same simple
 * name, ignoring case. If there is none, it maps the name to one resource and hands those bytes to
 * Load, which keeps one instance per full name in the locked Loaded map. GetEmbedded is a separate
 * path: on first use PopulateCache fills Cached from every byte-array resource, and each lookup
 * then needs the exact display name.
 */
namespace StaticDependencies
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Globalization;
    using System.Reflection;
    using StaticDependencies.Properties;

    public class Dependencies
    {
        /// <summary>
        /// Stays null until GetEmbedded or PopulateCache runs. It is filled separately from Loaded
        /// and is keyed by full display name.
        /// </summary>
        private static Dictionary<string, Assembly> Cached;

        // The embedded copies loaded so far, by full name; each is loaded once, as types of a second copy would not
        // match the first's.
        private static readonly Dictionary<string, Assembly> Loaded = new Dictionary<string, Assembly>();

        public static Assembly GetAssembly(ResolveEventArgs e)
        {
            Assembly assembly = null;
            // Only the simple name is used, so version, culture and key token are dropped. For
            // example, "Ionic.Zip, Version=..., Culture=neutral" becomes "ionic.zip".
            AssemblyName name = new AssemblyName(e.Name);
            string str = name.Name.ToLowerInvariant();
            // Load writes Loaded under the same lock, so this scan never sees the map mid-update.
            lock (Loaded)
            {
                foreach (Assembly loaded in Loaded.Values)
                {
                    // The match is by simple name alone, so any loaded version satisfies a request
                    // for any other version.
                    if (loaded.GetName().Name.ToLowerInvariant() == str) return loaded;
                }
            }
            switch (str)
            {
                case "extendedrichtextbox":
                    // A copy loaded before is returned above; Load hands out one Assembly instance
                    // per embedded DLL.
                    return Load(Resources.ExtendedRichTextBox);

                case "ionic.zip":
                    return Load(Resources.Ionic_Zip);

                case "richtexteditor":
                    return Load(Resources.RichTextEditor);

                // Two requested names share one resource. Every label must be lowercase, because
                // str is lowercased and a label with capitals could never match.
                case "hardcodet.wpf.taskbarnotification":
                case "notifyicon":
                    return Load(Resources.NotifyIcon);

                case "mysql.data":
                    return Load(Resources.MySql_Data);

                case "nhunspell":
                    return Load(Resources.NHunspell);

                case "hunspellx86":
                    return Load(Resources.Hunspellx86);

                case "otcryptoprovider":
                    return Load(Resources.otCryptoProvider);

                case "telerikdata":
                    return Load(Resources.TelerikData);

                case "telerikcommon":
                    return Load(Resources.TelerikCommon);

                case "telerik.wincontrols":
                    return Load(Resources.Telerik_WinControls);

                case "telerik.wincontrols.ui":
                    return Load(Resources.Telerik_WinControls_UI);

                case "telerik.wincontrols.ui.design":
                    return Load(Resources.Telerik_WinControls_UI_Design);

                case "telerik.wincontrols.themes.office2010":
                    return Load(Resources.Telerik_WinControls_Themes_Office2010);

                case "telerik.wincontrols.scheduler":
                    return Load(Resources.Telerik_WinControls_Scheduler);

                case "telerik.wincontrols.radchart":
                    return Load(Resources.Telerik_WinControls_RadChart);

                case "telerik.wincontrols.gridview":
                    return Load(Resources.Telerik_WinControls_GridView);

                case "dymo.common":
                    return Load(Resources.DYMO_Common);

                case "dymo.dls.runtime":
                    return Load(Resources.DYMO_DLS_Runtime);

                case "dymo.label.framework":
                    return Load(Resources.DYMO_Label_Framework);

                case "interop.dymobarcodelib":
                    return Load(Resources.Interop_DYMOBarcodeLib);

                case "interop.dymoprintingsupportlib":
                    return Load(Resources.Interop_DYMOPrintingSupportLib);

                case "wpftoolkit":
                    return Load(Resources.WPFToolkit);

                case "pdfsharp":
                    return Load(Resources.PdfSharp);

                case "liveswitch.textcontrol":
                    return Load(Resources.LiveSwitch_TextControl);

                // Both the bare and the interop-prefixed name lead to the same embedded DLL.
                case "profile":
                case "interop.profile":
                    return Load(Resources.Interop_profile);
            }
            // Still null here, so a name with no case gets no assembly from this handler.
            return assembly;
        }

        public static Assembly GetEmbedded(AssemblyName name)
        {
            if (Cached == null)
            {
                PopulateCache();
            }
            // The lookup needs the exact display name, including version, culture and key token,
            // unlike GetAssembly's simple-name match.
            if (Cached.ContainsKey(name.ToString()))
            {
                return Cached[name.ToString()];
            }
            return null;
        }

        public static void PopulateCache()
        {
            // Replaces any existing cache with one holding every embedded DLL, keyed by its full
            // display name.
            Cached = new Dictionary<string, Assembly>();
            // Takes the invariant-culture set, creating it if needed and falling back to parents.
            // It therefore also reaches embedded DLLs that GetAssembly has no case for.
            foreach (DictionaryEntry entry in Resources.ResourceManager.GetResourceSet(CultureInfo.InvariantCulture, true, true))
            {
                // Resources that are not byte arrays are skipped.
                if (entry.Value is byte[] bytes)
                {
                    Assembly assembly = Assembly.Load(bytes);
                    // If two resources share a FullName, the later one replaces the earlier.
                    Cached[assembly.FullName] = assembly;
                }
            }
        }

        /// <summary>
        /// A DLL that is not embedded reads as null and resolves to nothing, as an unknown name does.
        /// </summary>
        private static Assembly Load(byte[] rawAssembly)
        {
            if (rawAssembly == null) return null;
            // The bytes are loaded before the map is checked, because the FullName key is only
            // known once loaded.
            Assembly assembly = Assembly.Load(rawAssembly);
            lock (Loaded)
            {
                // The first instance stored under a FullName stays. Every later load of those
                // bytes returns that stored instance instead of the new one.
                if (!Loaded.ContainsKey(assembly.FullName)) Loaded[assembly.FullName] = assembly;
                return Loaded[assembly.FullName];
            }
        }
    }
}
