/*
 * Reads and writes the settings XML. The path overload of LoadSettings returns an empty
 * SettingsRoot element instead of throwing when loading fails. The parameterless overloads use
 * backupSettings.xml beside the executable and let errors through. SaveSettings with a path first
 * creates missing folders and deletes any old file, then writes.
 */
using System;
using System.Xml.Linq;

namespace BackupSettings
{
  static class GlobalFunctions
  {
    public static XElement LoadSettings()
    {
      Uri Loc = new Uri(AppDomain.CurrentDomain.BaseDirectory + "backupSettings.xml");

      XElement element = XElement.Load(Loc.ToString(), LoadOptions.None);

      return element;
    }

    public static XElement LoadSettings(string path)
    {
      // The path becomes a file URI for XElement.Load. A path that is not a valid URI throws here,
      // outside the try.
      Uri Loc = new Uri(path);

      XElement element = null;

      try
      {
        element = XElement.Load(Loc.ToString(), LoadOptions.None);
      }
      catch ( Exception ) 
      {
        element = new XElement(XName.Get("SettingsRoot"));
      }

      return element;
    }

    public static void SaveSettings( XElement xSettings )
    {
      Uri Loc = new Uri(AppDomain.CurrentDomain.BaseDirectory + "backupSettings.xml");
      xSettings.Save(Loc.LocalPath, SaveOptions.None);
    }

    /// <summary>
    /// The folder is everything before the last backslash, so a path with no backslash makes
    /// Substring throw.
    /// </summary>
    public static void SaveSettings( XElement xSettings, string Path )
    {
      // make sure the target path exists
      CreateDirectory(Path.Substring(0, Path.LastIndexOf("\\")));

      if ( System.IO.File.Exists(Path) ) System.IO.File.Delete(Path);

      xSettings.Save(Path, SaveOptions.None);
    }

    /// <summary>
    /// Recurses upward until it reaches an existing ancestor, then creates folders on the way back
    /// down. For C:\A\B with only C:\ present, it creates C:\A and then C:\A\B.
    /// </summary>
    public static void CreateDirectory(string path)
    {
      System.IO.DirectoryInfo D = new System.IO.DirectoryInfo(path);

      if ( !D.Parent.Exists )
        CreateDirectory(D.Parent.FullName);

      if ( !D.Exists )
        D.Create();
    }
  }
}
