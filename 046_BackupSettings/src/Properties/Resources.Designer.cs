namespace BackupSettings.Properties
{
  /// <summary>
  /// The images of Resources.resx.
  /// </summary>
  internal class Resources
  {
    private static global::System.Resources.ResourceManager resourceMan;

    internal static global::System.Resources.ResourceManager ResourceManager
    {
      get
      {
        if ( resourceMan == null )
          resourceMan = new global::System.Resources.ResourceManager("BackupSettings.Properties.Resources", typeof(Resources).Assembly);
        return resourceMan;
      }
    }

    internal static global::System.Drawing.Bitmap popup_bkgear_small
    {
      get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("popup_bkgear_small"); }
    }
  }
}
