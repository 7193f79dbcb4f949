/*
 * Edits the backup schedule, folder, retention and compression settings kept in an XML file under
 * the common application data folder, and turns the backup Windows service on or off. Each change
 * handler writes the edited xSettings object to the file and then calls ProcessSettings.
 * ProcessSettings reloads the file and repaints the controls, so the file, not the form, holds the
 * current state. Enabling or disabling runs installutil to install or uninstall the service, and
 * starts or stops it through ServiceController. The isLoading flag stops programmatic changes to
 * the radio buttons and the compress box from setting off those actions.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.ServiceProcess;
using System.Xml.Linq;
using System.IO;
using System.Threading;
using System.Diagnostics;

namespace BackupSettings
{
  public partial class Form1 : Form
  {
    /// <summary>
    /// In-memory settings, replaced on each ProcessSettings reload, so any change must be saved
    /// before that call or it is lost.
    /// </summary>
    private xSettings mSettings = null;

    private string settingsPath = "";
    private string logPath = "";

    private const string BackupServiceName = "PelriNor Backup Service";

    /// <summary>
    /// The service name passed to installutil here is the same name that BackupServiceName later
    /// uses to find the installed service.
    /// </summary>
    private string installParams = String.Format("\"{0}\"", AppDomain.CurrentDomain.BaseDirectory + "\\PelriNor_Database_Backup.exe /servicename=\"PelriNor Backup Service\" /servicedisplayname=\"PelriNor Backup Service\"");
    private string uninstallParams = String.Format("/u \"{0}\"", AppDomain.CurrentDomain.BaseDirectory + "\\PelriNor_Database_Backup.exe");
    private string netPath = Environment.GetFolderPath(Environment.SpecialFolder.System) + "\\net.exe";
    /// <summary>
    /// First place FindInstallUtil looks. Each toggle that finds installutil overwrites it with the
    /// found path, so later toggles skip the directory search.
    /// </summary>
    private string defaultPath = "C:\\Windows\\Microsoft.Net\\Framework\\v2.0.50727\\installutil.exe";

    private string ServerName = "";
    /// <summary>
    /// True until Form1_Load has set the radio buttons, and raised again briefly while a selection
    /// is reverted, so those changes install or uninstall nothing.
    /// </summary>
    private bool isLoading = true;

    public Form1()
    {
      InitializeComponent();
      settingsPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\\PelriNor\\Backup\\settings.xml";
      logPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\\PelriNor\\Backup\\backupLog.xml";
    }

    private void Form1_Load(object sender, EventArgs e)
    {
      ServerName = Environment.MachineName;

      ProcessSettings();

      // ServiceIsRunning also returns false when the service is not installed, so a missing
      // service shows as Disabled.
      bool IsRunning = ServiceIsRunning();

      optEnabled.Checked = IsRunning;
      optDisabled.Checked = !IsRunning;

      // Cleared only after the radio buttons are set above, so their handlers returned early
      // during loading.
      isLoading = false;
    }

    private void ProcessSettings()
    {
      lstTimes.Items.Clear();
      lstDays.Items.Clear();

      try
      {
        // LoadSettings falls back to an empty root element on its own, so this catch only sees
        // other failures, such as an invalid path or an error in the xSettings constructor. On
        // later calls mSettings then keeps its previous object.
        mSettings = new xSettings(GlobalFunctions.LoadSettings(settingsPath));
      }
      catch ( Exception )
      {
        //No Settings
      }

      // Only true when the first load failed. A fresh object then gets default server and database
      // names.
      if ( mSettings == null )
      {
        mSettings = new xSettings();
        mSettings.Server = "LocalHost\\TalsaLin";
        mSettings.Database = "PelriNorPro";
      }

      foreach ( xSettings.Time T in mSettings.BackupTimes )
      {
        lstTimes.Items.Add(T);
      }

      // Days are always listed Sunday to Saturday, whatever their order in the file.
      if ( mSettings.Sunday ) lstDays.Items.Add("Sunday");
      if ( mSettings.Monday ) lstDays.Items.Add("Monday");
      if ( mSettings.Tuesday ) lstDays.Items.Add("Tuesday");
      if ( mSettings.Wednesday ) lstDays.Items.Add("Wednesday");
      if ( mSettings.Thursday ) lstDays.Items.Add("Thursday");
      if ( mSettings.Friday ) lstDays.Items.Add("Friday");
      if ( mSettings.Saturday ) lstDays.Items.Add("Saturday");

      txtBackupPath.Text = mSettings.BackupPath;
      // Assigning Checked or Value here raises that control's change handler when the value
      // differs. The handler saves and calls this method again, and the second pass assigns the
      // same value, so the chain stops.
      chkIncludeSample.Checked = mSettings.IncludeSample;

      chkCompress.Checked = mSettings.CompressBackup;

      nRetainValue.Value = mSettings.RetainValue;
    }

    private void cmdBrowse_Click(object sender, EventArgs e)
    {
      FolderBrowserDialog fd = new FolderBrowserDialog();

      if ( txtBackupPath.Text != "" )
        fd.SelectedPath = txtBackupPath.Text;

      if ( fd.ShowDialog() == DialogResult.OK )
      {
        txtBackupPath.Text = fd.SelectedPath;
        // The text box is read-only, so this dialog is the only way the backup folder changes.
        mSettings.BackupPath = fd.SelectedPath;

        GlobalFunctions.SaveSettings(mSettings.Save(), settingsPath);
      }

      ProcessSettings();
    }

    private void nRetainValue_ValueChanged(object sender, EventArgs e)
    {
      mSettings.RetainValue = (int)nRetainValue.Value;
      GlobalFunctions.SaveSettings(mSettings.Save(), settingsPath);

      ProcessSettings();
    }

    private void chkIncludeSample_CheckedChanged(object sender, EventArgs e)
    {
      mSettings.IncludeSample = chkIncludeSample.Checked;
      GlobalFunctions.SaveSettings(mSettings.Save(), settingsPath);

      ProcessSettings();
    }

    private void cmdAddTime_Click(object sender, EventArgs e)
    {
      AddTime adder = new AddTime();

      if ( adder.ShowDialog() == DialogResult.OK )
      {
        bool T_Exists = false;

        foreach ( xSettings.Time T in mSettings.BackupTimes )
        {
          // Times are compared by their ToString text. A time already present is not added again,
          // but the file is still saved.
          if ( T.ToString() == adder.SelectedTime().ToString() )
            T_Exists = true;
        }

        if ( !T_Exists )
          mSettings.BackupTimes.Add(adder.SelectedTime());

        GlobalFunctions.SaveSettings(mSettings.Save(), settingsPath);
      }

      ProcessSettings();
    }

    private void cmdRemoveTime_Click(object sender, EventArgs e)
    {
      if ( lstTimes.SelectedIndex != -1 )
      {
        lstTimes.Items.Remove(lstTimes.SelectedItem);

        // The list box already holds the remaining times, so BackupTimes is rebuilt from it in
        // display order.
        mSettings.BackupTimes.Clear();
        foreach ( xSettings.Time T in lstTimes.Items )
        {
          mSettings.BackupTimes.Add(T);
        }

        GlobalFunctions.SaveSettings(mSettings.Save(), settingsPath);
      }

      ProcessSettings();
    }

    private void cmdEditDays_Click(object sender, EventArgs e)
    {
      // The dialog edits mSettings directly. On Cancel nothing is saved, and a successful reload
      // below replaces the object, dropping those edits.
      TimeSettings times = new TimeSettings(ref mSettings);

      if ( times.ShowDialog() == DialogResult.OK )
        GlobalFunctions.SaveSettings(mSettings.Save(), settingsPath);

      ProcessSettings();
    }

    private void cmdSaveClose_Click(object sender, EventArgs e)
    {
      GlobalFunctions.SaveSettings(mSettings.Save(), settingsPath);
      this.Close();
    }

    private void optDisabled_CheckedChanged(object sender, EventArgs e)
    {
      // Checking one radio button unchecks the other, so both handlers fire, and only the newly
      // checked one acts.
      if ( isLoading ) return;
      if ( !optDisabled.Checked ) return;

      string path = FindInstallUtil();

      if ( path != "" )
      {
        defaultPath = path;
        // The service is stopped first, then the uninstall is launched after a pause.
        // Process.Start does not wait for installutil to finish.
        StopService();
        Thread.Sleep(1000);
        Process.Start(path, uninstallParams);
      }
      else
      {
        // No installutil was found, so the selection is put back with isLoading set, which keeps
        // optEnabled's handler from trying an install.
        isLoading = true;
        optEnabled.Checked = true;
        isLoading = false;
      }
    }

    private void optEnabled_CheckedChanged(object sender, EventArgs e)
    {
      if ( isLoading ) return;
      if ( !optEnabled.Checked ) return;

      string path = FindInstallUtil();

      if ( path != "" )
      {
        defaultPath = path;
        // Process.Start returns at once, so the one-second pause is the only wait before
        // StartService.
        Process.Start(path, installParams);
        Thread.Sleep(1000);
        StartService();
      }
      else
      {
        isLoading = true;
        optDisabled.Checked = true;
        isLoading = false;
      }
    }

    public string FindInstallUtil()
    {
      if ( File.Exists(defaultPath) )
        return defaultPath;
      else
      {
        // look in the system32 folder's parent until we find installUtil
        DirectoryInfo d = new DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.System));

        // Searches from the parent of the system folder, for example C:\Windows for
        // C:\Windows\System32, through its whole tree. An empty string means no match was found.
        DirectoryInfo temp = d.Parent;

        return SearchDirectory(temp.FullName, "installutil.exe");
      }
    }

    private void StartService()
    {
      // Addresses this machine by name, while ServiceIsRunning uses the local-machine constructor.
      ServiceController sc = new ServiceController(BackupServiceName,ServerName);
       sc.Start();
    }

    private void StopService()
    {
      ServiceController sc = new ServiceController(BackupServiceName, ServerName);
      sc.Stop();
    }

    private bool ServiceIsRunning()
    {
      bool retValue = false;

      try
      {
        // Any failure, such as the service not being installed, leaves retValue false.
        ServiceController sc = new ServiceController(BackupServiceName);

        retValue = sc.Status == ServiceControllerStatus.Running;
      }
      catch ( Exception ) { }

      return retValue;
    }

    /// <summary>
    /// Checks the files in Path first, matching names case-insensitively. It then recurses into
    /// each subdirectory in turn and returns the first full path found, or an empty string.
    /// Directories that can't be listed are skipped by the empty catches.
    /// </summary>
    private string SearchDirectory(string Path, string FileName)
    {
      try
      {
        foreach ( string f in Directory.GetFiles(Path) )
        {
          FileInfo fi = new FileInfo(f);
          if ( fi.Name.ToLower() == FileName.ToLower() )
            return fi.FullName;
        }
      }
      catch ( Exception ) { }

      // we didn't find the file in the directory, if we still have subdirectories, we need to look again
      try
      {
        foreach ( string D in Directory.GetDirectories(Path) )
        {
          string retValue = SearchDirectory(D, FileName);
          if ( retValue != "" )
            return retValue;
        }
      }
      catch ( Exception ) { }

      return "";
    }

    private void chkCompress_CheckedChanged(object sender, EventArgs e)
    {
      // Ignored during loading, so setting the box from the file does not save again.
      if ( isLoading ) return;

      mSettings.CompressBackup = chkCompress.Checked;
      GlobalFunctions.SaveSettings(mSettings.Save(), settingsPath);

      ProcessSettings();
    }

    private void cmdBackupNow_Click(object sender, EventArgs e)
    {
      if ( optEnabled.Checked )
      {
        // change the setting to make the backup now
        mSettings.BackupNow = true;
        // Only sets a flag in the settings file; this form runs no backup itself. Unlike
        // SaveSettings, this call neither creates the folder nor deletes the old file first.
        mSettings.Save().Save(settingsPath);
      }
      else
      {
        MessageBox.Show("You must enable the backup service to run a backup");
      }
    }
  }
}
