using System;
using System.Windows.Forms;

namespace BackupSettings
{
  /// <summary>
  /// Asks for one backup time; the caller reads it with SelectedTime after OK.
  /// </summary>
  public class AddTime : Form
  {
    private DateTimePicker dtTime;
    private Button cmdOK;
    private Button cmdCancel;

    public AddTime()
    {
      InitializeComponent();
    }

    public xSettings.Time SelectedTime()
    {
      return new xSettings.Time(dtTime.Value.Hour, dtTime.Value.Minute);
    }

    private void InitializeComponent()
    {
      this.dtTime = new DateTimePicker();
      this.cmdOK = new Button();
      this.cmdCancel = new Button();
      this.SuspendLayout();

      this.dtTime.Format = DateTimePickerFormat.Time;
      this.dtTime.ShowUpDown = true;
      this.dtTime.Location = new System.Drawing.Point(12, 12);
      this.dtTime.Size = new System.Drawing.Size(150, 20);
      this.dtTime.Name = "dtTime";

      this.cmdOK.Location = new System.Drawing.Point(12, 42);
      this.cmdOK.Size = new System.Drawing.Size(72, 23);
      this.cmdOK.Text = "OK";
      this.cmdOK.Name = "cmdOK";
      this.cmdOK.DialogResult = DialogResult.OK;

      this.cmdCancel.Location = new System.Drawing.Point(90, 42);
      this.cmdCancel.Size = new System.Drawing.Size(72, 23);
      this.cmdCancel.Text = "Cancel";
      this.cmdCancel.Name = "cmdCancel";
      this.cmdCancel.DialogResult = DialogResult.Cancel;

      this.AcceptButton = this.cmdOK;
      this.CancelButton = this.cmdCancel;
      this.ClientSize = new System.Drawing.Size(174, 76);
      this.Controls.Add(this.dtTime);
      this.Controls.Add(this.cmdOK);
      this.Controls.Add(this.cmdCancel);
      this.Font = new System.Drawing.Font("Arial", 8.25F);
      this.FormBorderStyle = FormBorderStyle.FixedDialog;
      this.MaximizeBox = false;
      this.MinimizeBox = false;
      this.StartPosition = FormStartPosition.CenterParent;
      this.Name = "AddTime";
      this.Text = "Add Backup Time";
      this.ResumeLayout(false);
    }
  }
}
