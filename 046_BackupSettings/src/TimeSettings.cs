using System;
using System.Windows.Forms;

namespace BackupSettings
{
  /// <summary>
  /// Edits the scheduled days and backup times of the settings it is given. They are written back only on OK; the
  /// caller saves them.
  /// </summary>
  public class TimeSettings : Form
  {
    private xSettings mSettings;

    private CheckBox[] chkDays;
    private ListBox lstTimes;
    private Button cmdAddTime;
    private Button cmdRemoveTime;
    private Button cmdOK;
    private Button cmdCancel;

    public TimeSettings(ref xSettings settings)
    {
      mSettings = settings;
      InitializeComponent();

      bool[] days = { settings.Sunday, settings.Monday, settings.Tuesday, settings.Wednesday, settings.Thursday, settings.Friday, settings.Saturday };
      for ( int i = 0; i < 7; i++ )
        chkDays[i].Checked = days[i];

      foreach ( xSettings.Time T in settings.BackupTimes )
        lstTimes.Items.Add(T);
    }

    private void cmdAddTime_Click(object sender, EventArgs e)
    {
      AddTime adder = new AddTime();

      if ( adder.ShowDialog() == DialogResult.OK )
      {
        // As on the main form, a time whose text is already listed is not added again.
        foreach ( xSettings.Time T in lstTimes.Items )
        {
          if ( T.ToString() == adder.SelectedTime().ToString() )
            return;
        }

        lstTimes.Items.Add(adder.SelectedTime());
      }
    }

    private void cmdRemoveTime_Click(object sender, EventArgs e)
    {
      if ( lstTimes.SelectedIndex != -1 )
        lstTimes.Items.Remove(lstTimes.SelectedItem);
    }

    private void cmdOK_Click(object sender, EventArgs e)
    {
      mSettings.Sunday = chkDays[0].Checked;
      mSettings.Monday = chkDays[1].Checked;
      mSettings.Tuesday = chkDays[2].Checked;
      mSettings.Wednesday = chkDays[3].Checked;
      mSettings.Thursday = chkDays[4].Checked;
      mSettings.Friday = chkDays[5].Checked;
      mSettings.Saturday = chkDays[6].Checked;

      mSettings.BackupTimes.Clear();
      foreach ( xSettings.Time T in lstTimes.Items )
        mSettings.BackupTimes.Add(T);
    }

    private void InitializeComponent()
    {
      GroupBox groupDays = new GroupBox();
      GroupBox groupTimes = new GroupBox();
      this.lstTimes = new ListBox();
      this.cmdAddTime = new Button();
      this.cmdRemoveTime = new Button();
      this.cmdOK = new Button();
      this.cmdCancel = new Button();
      this.SuspendLayout();

      string[] names = { "Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday" };
      this.chkDays = new CheckBox[7];
      for ( int i = 0; i < 7; i++ )
      {
        this.chkDays[i] = new CheckBox();
        this.chkDays[i].Name = "chk" + names[i];
        this.chkDays[i].Text = names[i];
        this.chkDays[i].Location = new System.Drawing.Point(8, 16 + i * 20);
        this.chkDays[i].Size = new System.Drawing.Size(120, 18);
        groupDays.Controls.Add(this.chkDays[i]);
      }
      groupDays.Text = "Scheduled Days";
      groupDays.Location = new System.Drawing.Point(12, 8);
      groupDays.Size = new System.Drawing.Size(136, 164);

      this.lstTimes.Name = "lstTimes";
      this.lstTimes.Dock = DockStyle.Fill;
      groupTimes.Controls.Add(this.lstTimes);
      groupTimes.Text = "Scheduled Backup Times";
      groupTimes.Location = new System.Drawing.Point(156, 8);
      groupTimes.Size = new System.Drawing.Size(156, 134);

      this.cmdAddTime.Name = "cmdAddTime";
      this.cmdAddTime.Text = "Add";
      this.cmdAddTime.Location = new System.Drawing.Point(156, 148);
      this.cmdAddTime.Size = new System.Drawing.Size(60, 23);
      this.cmdAddTime.Click += new EventHandler(this.cmdAddTime_Click);

      this.cmdRemoveTime.Name = "cmdRemoveTime";
      this.cmdRemoveTime.Text = "Remove";
      this.cmdRemoveTime.Location = new System.Drawing.Point(222, 148);
      this.cmdRemoveTime.Size = new System.Drawing.Size(60, 23);
      this.cmdRemoveTime.Click += new EventHandler(this.cmdRemoveTime_Click);

      this.cmdOK.Name = "cmdOK";
      this.cmdOK.Text = "OK";
      this.cmdOK.Location = new System.Drawing.Point(156, 182);
      this.cmdOK.Size = new System.Drawing.Size(75, 23);
      this.cmdOK.DialogResult = DialogResult.OK;
      this.cmdOK.Click += new EventHandler(this.cmdOK_Click);

      this.cmdCancel.Name = "cmdCancel";
      this.cmdCancel.Text = "Cancel";
      this.cmdCancel.Location = new System.Drawing.Point(237, 182);
      this.cmdCancel.Size = new System.Drawing.Size(75, 23);
      this.cmdCancel.DialogResult = DialogResult.Cancel;

      this.AcceptButton = this.cmdOK;
      this.CancelButton = this.cmdCancel;
      this.ClientSize = new System.Drawing.Size(324, 216);
      this.Controls.Add(groupDays);
      this.Controls.Add(groupTimes);
      this.Controls.Add(this.cmdAddTime);
      this.Controls.Add(this.cmdRemoveTime);
      this.Controls.Add(this.cmdOK);
      this.Controls.Add(this.cmdCancel);
      this.Font = new System.Drawing.Font("Arial", 8.25F);
      this.FormBorderStyle = FormBorderStyle.FixedDialog;
      this.MaximizeBox = false;
      this.MinimizeBox = false;
      this.StartPosition = FormStartPosition.CenterParent;
      this.Name = "TimeSettings";
      this.Text = "Backup Times";
      this.ResumeLayout(false);
    }
  }
}
