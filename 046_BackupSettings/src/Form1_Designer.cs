/*
 * Builds and lays out the settings form's controls and hooks their events to the Form1 handlers
 * that save and reload settings. The backup folder text box is read-only, so the folder changes
 * only through the browse button. The Add and Remove time buttons are hidden, leaving Edit Times
 * to change the schedule. The Save & Close button is named button1 but runs cmdSaveClose_Click.
 */
namespace BackupSettings
{
  partial class Form1
  {
    /// <summary>
    /// Required designer variable.
    /// </summary>
    private System.ComponentModel.IContainer components = null;

    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    protected override void Dispose(bool disposing)
    {
      // The component container is released only on an explicit Dispose, when disposing is true.
      if (disposing && (components != null))
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    #region Windows Form Designer generated code

    /// <summary>
    /// Required method for Designer support - do not modify
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form1));
      this.label1 = new System.Windows.Forms.Label();
      this.chkIncludeSample = new System.Windows.Forms.CheckBox();
      this.groupBox4 = new System.Windows.Forms.GroupBox();
      this.lstDays = new System.Windows.Forms.ListBox();
      this.groupBox3 = new System.Windows.Forms.GroupBox();
      this.cmdBrowse = new System.Windows.Forms.Button();
      this.txtBackupPath = new System.Windows.Forms.TextBox();
      this.groupBox1 = new System.Windows.Forms.GroupBox();
      this.lstTimes = new System.Windows.Forms.ListBox();
      this.cmdAddTime = new System.Windows.Forms.Button();
      this.cmdRemoveTime = new System.Windows.Forms.Button();
      this.cmdEditDays = new System.Windows.Forms.Button();
      this.nRetainValue = new System.Windows.Forms.NumericUpDown();
      this.label2 = new System.Windows.Forms.Label();
      this.label3 = new System.Windows.Forms.Label();
      this.button1 = new System.Windows.Forms.Button();
      this.groupBox2 = new System.Windows.Forms.GroupBox();
      this.optDisabled = new System.Windows.Forms.RadioButton();
      this.optEnabled = new System.Windows.Forms.RadioButton();
      this.chkCompress = new System.Windows.Forms.CheckBox();
      this.cmdBackupNow = new System.Windows.Forms.Button();
      this.groupBox4.SuspendLayout();
      this.groupBox3.SuspendLayout();
      this.groupBox1.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)(this.nRetainValue)).BeginInit();
      this.groupBox2.SuspendLayout();
      this.SuspendLayout();
      // 
      // label1
      // 
      this.label1.AutoSize = true;
      this.label1.BackColor = System.Drawing.Color.Transparent;
      this.label1.Font = new System.Drawing.Font("Arial", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      this.label1.ForeColor = System.Drawing.Color.White;
      this.label1.Location = new System.Drawing.Point(39, 9);
      this.label1.Name = "label1";
      this.label1.Size = new System.Drawing.Size(272, 24);
      this.label1.TabIndex = 20;
      this.label1.Text = "PelriNor Backup Utility";
      // 
      // chkIncludeSample
      // 
      this.chkIncludeSample.AutoSize = true;
      this.chkIncludeSample.BackColor = System.Drawing.Color.Transparent;
      this.chkIncludeSample.Location = new System.Drawing.Point(211, 140);
      this.chkIncludeSample.Name = "chkIncludeSample";
      this.chkIncludeSample.Size = new System.Drawing.Size(100, 18);
      this.chkIncludeSample.TabIndex = 28;
      this.chkIncludeSample.Text = "Backup Sample";
      this.chkIncludeSample.UseVisualStyleBackColor = false;
      this.chkIncludeSample.CheckedChanged += new System.EventHandler(this.chkIncludeSample_CheckedChanged);
      // 
      // groupBox4
      // 
      this.groupBox4.BackColor = System.Drawing.Color.Transparent;
      this.groupBox4.Controls.Add(this.lstDays);
      this.groupBox4.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(71)))), ((int)(((byte)(71)))), ((int)(((byte)(71)))));
      this.groupBox4.Location = new System.Drawing.Point(174, 166);
      this.groupBox4.Name = "groupBox4";
      this.groupBox4.Size = new System.Drawing.Size(156, 127);
      this.groupBox4.TabIndex = 27;
      this.groupBox4.TabStop = false;
      this.groupBox4.Text = "Scheduled Days";
      // 
      // lstDays
      // 
      this.lstDays.Dock = System.Windows.Forms.DockStyle.Fill;
      this.lstDays.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(71)))), ((int)(((byte)(71)))), ((int)(((byte)(71)))));
      this.lstDays.FormattingEnabled = true;
      this.lstDays.ItemHeight = 14;
      this.lstDays.Location = new System.Drawing.Point(3, 16);
      this.lstDays.Name = "lstDays";
      this.lstDays.Size = new System.Drawing.Size(150, 108);
      this.lstDays.TabIndex = 1;
      // 
      // groupBox3
      // 
      this.groupBox3.BackColor = System.Drawing.Color.Transparent;
      this.groupBox3.Controls.Add(this.cmdBrowse);
      this.groupBox3.Controls.Add(this.txtBackupPath);
      this.groupBox3.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(71)))), ((int)(((byte)(71)))), ((int)(((byte)(71)))));
      this.groupBox3.Location = new System.Drawing.Point(12, 90);
      this.groupBox3.Name = "groupBox3";
      this.groupBox3.Size = new System.Drawing.Size(318, 48);
      this.groupBox3.TabIndex = 26;
      this.groupBox3.TabStop = false;
      this.groupBox3.Text = "Backup Location";
      // 
      // cmdBrowse
      // 
      this.cmdBrowse.Location = new System.Drawing.Point(285, 17);
      this.cmdBrowse.Name = "cmdBrowse";
      this.cmdBrowse.Size = new System.Drawing.Size(28, 20);
      this.cmdBrowse.TabIndex = 32;
      this.cmdBrowse.Text = "...";
      this.cmdBrowse.UseVisualStyleBackColor = true;
      this.cmdBrowse.Click += new System.EventHandler(this.cmdBrowse_Click);
      // 
      // txtBackupPath
      // 
      this.txtBackupPath.Location = new System.Drawing.Point(4, 17);
      this.txtBackupPath.Name = "txtBackupPath";
      this.txtBackupPath.ReadOnly = true;
      this.txtBackupPath.Size = new System.Drawing.Size(279, 20);
      this.txtBackupPath.TabIndex = 19;
      // 
      // groupBox1
      // 
      this.groupBox1.BackColor = System.Drawing.Color.Transparent;
      this.groupBox1.Controls.Add(this.lstTimes);
      this.groupBox1.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(71)))), ((int)(((byte)(71)))), ((int)(((byte)(71)))));
      this.groupBox1.Location = new System.Drawing.Point(12, 166);
      this.groupBox1.Name = "groupBox1";
      this.groupBox1.Size = new System.Drawing.Size(156, 127);
      this.groupBox1.TabIndex = 25;
      this.groupBox1.TabStop = false;
      this.groupBox1.Text = "Scheduled Backup Times";
      // 
      // lstTimes
      // 
      this.lstTimes.Dock = System.Windows.Forms.DockStyle.Fill;
      this.lstTimes.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(71)))), ((int)(((byte)(71)))), ((int)(((byte)(71)))));
      this.lstTimes.FormattingEnabled = true;
      this.lstTimes.ItemHeight = 14;
      this.lstTimes.Location = new System.Drawing.Point(3, 16);
      this.lstTimes.Name = "lstTimes";
      this.lstTimes.Size = new System.Drawing.Size(150, 108);
      this.lstTimes.TabIndex = 1;
      // 
      // cmdAddTime
      // 
      this.cmdAddTime.Location = new System.Drawing.Point(15, 295);
      this.cmdAddTime.Name = "cmdAddTime";
      this.cmdAddTime.Size = new System.Drawing.Size(42, 23);
      this.cmdAddTime.TabIndex = 29;
      this.cmdAddTime.Text = "Add";
      this.cmdAddTime.UseVisualStyleBackColor = true;
      this.cmdAddTime.Visible = false;
      this.cmdAddTime.Click += new System.EventHandler(this.cmdAddTime_Click);
      // 
      // cmdRemoveTime
      // 
      this.cmdRemoveTime.Location = new System.Drawing.Point(61, 295);
      this.cmdRemoveTime.Name = "cmdRemoveTime";
      this.cmdRemoveTime.Size = new System.Drawing.Size(57, 23);
      this.cmdRemoveTime.TabIndex = 30;
      this.cmdRemoveTime.Text = "Remove";
      this.cmdRemoveTime.UseVisualStyleBackColor = true;
      this.cmdRemoveTime.Visible = false;
      this.cmdRemoveTime.Click += new System.EventHandler(this.cmdRemoveTime_Click);
      // 
      // cmdEditDays
      // 
      this.cmdEditDays.Location = new System.Drawing.Point(177, 295);
      this.cmdEditDays.Name = "cmdEditDays";
      this.cmdEditDays.Size = new System.Drawing.Size(64, 23);
      this.cmdEditDays.TabIndex = 31;
      this.cmdEditDays.Text = "Edit Times";
      this.cmdEditDays.UseVisualStyleBackColor = true;
      this.cmdEditDays.Click += new System.EventHandler(this.cmdEditDays_Click);
      // 
      // nRetainValue
      // 
      this.nRetainValue.Location = new System.Drawing.Point(108, 139);
      this.nRetainValue.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
      this.nRetainValue.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            -2147483648});
      this.nRetainValue.Name = "nRetainValue";
      this.nRetainValue.Size = new System.Drawing.Size(45, 20);
      this.nRetainValue.TabIndex = 32;
      this.nRetainValue.Value = new decimal(new int[] {
            1,
            0,
            0,
            -2147483648});
      this.nRetainValue.ValueChanged += new System.EventHandler(this.nRetainValue_ValueChanged);
      // 
      // label2
      // 
      this.label2.AutoSize = true;
      this.label2.BackColor = System.Drawing.Color.Transparent;
      this.label2.Location = new System.Drawing.Point(15, 141);
      this.label2.Name = "label2";
      this.label2.Size = new System.Drawing.Size(93, 14);
      this.label2.TabIndex = 33;
      this.label2.Text = "Keep backups for";
      // 
      // label3
      // 
      this.label3.AutoSize = true;
      this.label3.BackColor = System.Drawing.Color.Transparent;
      this.label3.Location = new System.Drawing.Point(154, 141);
      this.label3.Name = "label3";
      this.label3.Size = new System.Drawing.Size(32, 14);
      this.label3.TabIndex = 34;
      this.label3.Text = "Days";
      // 
      // button1
      // 
      this.button1.Location = new System.Drawing.Point(243, 295);
      this.button1.Name = "button1";
      this.button1.Size = new System.Drawing.Size(84, 23);
      this.button1.TabIndex = 35;
      this.button1.Text = "Save && Close";
      this.button1.UseVisualStyleBackColor = true;
      this.button1.Click += new System.EventHandler(this.cmdSaveClose_Click);
      // 
      // groupBox2
      // 
      this.groupBox2.BackColor = System.Drawing.Color.Transparent;
      this.groupBox2.Controls.Add(this.optDisabled);
      this.groupBox2.Controls.Add(this.optEnabled);
      this.groupBox2.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(71)))), ((int)(((byte)(71)))), ((int)(((byte)(71)))));
      this.groupBox2.Location = new System.Drawing.Point(12, 47);
      this.groupBox2.Name = "groupBox2";
      this.groupBox2.Size = new System.Drawing.Size(207, 40);
      this.groupBox2.TabIndex = 36;
      this.groupBox2.TabStop = false;
      this.groupBox2.Text = "Backup Status";
      // 
      // optDisabled
      // 
      this.optDisabled.AutoSize = true;
      this.optDisabled.Location = new System.Drawing.Point(108, 15);
      this.optDisabled.Name = "optDisabled";
      this.optDisabled.Size = new System.Drawing.Size(66, 18);
      this.optDisabled.TabIndex = 1;
      this.optDisabled.TabStop = true;
      this.optDisabled.Text = "Disabled";
      this.optDisabled.UseVisualStyleBackColor = true;
      this.optDisabled.CheckedChanged += new System.EventHandler(this.optDisabled_CheckedChanged);
      // 
      // optEnabled
      // 
      this.optEnabled.AutoSize = true;
      this.optEnabled.Location = new System.Drawing.Point(31, 15);
      this.optEnabled.Name = "optEnabled";
      this.optEnabled.Size = new System.Drawing.Size(63, 18);
      this.optEnabled.TabIndex = 0;
      this.optEnabled.TabStop = true;
      this.optEnabled.Text = "Enabled";
      this.optEnabled.UseVisualStyleBackColor = true;
      this.optEnabled.CheckedChanged += new System.EventHandler(this.optEnabled_CheckedChanged);
      // 
      // chkCompress
      // 
      this.chkCompress.AutoSize = true;
      this.chkCompress.BackColor = System.Drawing.Color.Transparent;
      this.chkCompress.Location = new System.Drawing.Point(223, 62);
      this.chkCompress.Name = "chkCompress";
      this.chkCompress.Size = new System.Drawing.Size(120, 18);
      this.chkCompress.TabIndex = 37;
      this.chkCompress.Text = "Compress Backups";
      this.chkCompress.UseVisualStyleBackColor = false;
      this.chkCompress.CheckedChanged += new System.EventHandler(this.chkCompress_CheckedChanged);
      // 
      // cmdBackupNow
      // 
      this.cmdBackupNow.Location = new System.Drawing.Point(63, 295);
      this.cmdBackupNow.Name = "cmdBackupNow";
      this.cmdBackupNow.Size = new System.Drawing.Size(102, 23);
      this.cmdBackupNow.TabIndex = 38;
      this.cmdBackupNow.Text = "Backup Now";
      this.cmdBackupNow.UseVisualStyleBackColor = true;
      this.cmdBackupNow.Click += new System.EventHandler(this.cmdBackupNow_Click);
      // 
      // Form1
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
      this.BackgroundImage = global::BackupSettings.Properties.Resources.popup_bkgear_small;
      this.ClientSize = new System.Drawing.Size(346, 321);
      this.Controls.Add(this.cmdBackupNow);
      this.Controls.Add(this.chkCompress);
      this.Controls.Add(this.groupBox2);
      this.Controls.Add(this.button1);
      this.Controls.Add(this.label3);
      this.Controls.Add(this.label2);
      this.Controls.Add(this.nRetainValue);
      this.Controls.Add(this.cmdEditDays);
      this.Controls.Add(this.cmdRemoveTime);
      this.Controls.Add(this.cmdAddTime);
      this.Controls.Add(this.chkIncludeSample);
      this.Controls.Add(this.groupBox4);
      this.Controls.Add(this.groupBox3);
      this.Controls.Add(this.groupBox1);
      this.Controls.Add(this.label1);
      this.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      this.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(71)))), ((int)(((byte)(71)))), ((int)(((byte)(71)))));
      this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
      this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
      this.MaximizeBox = false;
      this.MinimizeBox = false;
      this.Name = "Form1";
      this.Text = "Edit Backup Settings - PelriNor Backup Utility";
      this.Load += new System.EventHandler(this.Form1_Load);
      this.groupBox4.ResumeLayout(false);
      this.groupBox3.ResumeLayout(false);
      this.groupBox3.PerformLayout();
      this.groupBox1.ResumeLayout(false);
      ((System.ComponentModel.ISupportInitialize)(this.nRetainValue)).EndInit();
      this.groupBox2.ResumeLayout(false);
      this.groupBox2.PerformLayout();
      this.ResumeLayout(false);
      this.PerformLayout();

    }

    #endregion

    /// <summary>
    /// Control fields created in InitializeComponent, which Form1's handlers read and write.
    /// </summary>
    private System.Windows.Forms.Label label1;
    private System.Windows.Forms.CheckBox chkIncludeSample;
    private System.Windows.Forms.GroupBox groupBox4;
    private System.Windows.Forms.ListBox lstDays;
    private System.Windows.Forms.GroupBox groupBox3;
    private System.Windows.Forms.TextBox txtBackupPath;
    private System.Windows.Forms.GroupBox groupBox1;
    private System.Windows.Forms.ListBox lstTimes;
    private System.Windows.Forms.Button cmdAddTime;
    private System.Windows.Forms.Button cmdRemoveTime;
    private System.Windows.Forms.Button cmdEditDays;
    private System.Windows.Forms.Button cmdBrowse;
    private System.Windows.Forms.NumericUpDown nRetainValue;
    private System.Windows.Forms.Label label2;
    private System.Windows.Forms.Label label3;
    private System.Windows.Forms.Button button1;
    private System.Windows.Forms.GroupBox groupBox2;
    private System.Windows.Forms.RadioButton optDisabled;
    private System.Windows.Forms.RadioButton optEnabled;
    private System.Windows.Forms.CheckBox chkCompress;
    private System.Windows.Forms.Button cmdBackupNow;

  }
}
