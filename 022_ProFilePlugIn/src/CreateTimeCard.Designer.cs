namespace ProFilePlugIn
{
    partial class CreateTimeCard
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(CreateTimeCard));
            this.lblTitle = new System.Windows.Forms.Label();
            this.cboProjDescs = new System.Windows.Forms.ComboBox();
            this.lblProject = new System.Windows.Forms.Label();
            this.lblStaff = new System.Windows.Forms.Label();
            this.cboStaff = new System.Windows.Forms.ComboBox();
            this.dtpStartTime = new System.Windows.Forms.DateTimePicker();
            this.dtpEndTime = new System.Windows.Forms.DateTimePicker();
            this.lblEnd = new System.Windows.Forms.Label();
            this.lblStart = new System.Windows.Forms.Label();
            this.dtpDate = new System.Windows.Forms.DateTimePicker();
            this.lblDate = new System.Windows.Forms.Label();
            this.lblWorkCode = new System.Windows.Forms.Label();
            this.cboWorkCodeNumeric = new System.Windows.Forms.ComboBox();
            this.cboWorkCodeDesc = new System.Windows.Forms.ComboBox();
            this.nudTotalHours = new System.Windows.Forms.NumericUpDown();
            this.lblTotalHours = new System.Windows.Forms.Label();
            this.chkBillable = new System.Windows.Forms.CheckBox();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.lblNote = new System.Windows.Forms.Label();
            this.txtNote = new System.Windows.Forms.TextBox();
            ((System.ComponentModel.ISupportInitialize)(this.nudTotalHours)).BeginInit();
            this.SuspendLayout();
            // 
            // lblTitle
            // 
            this.lblTitle.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblTitle.BackColor = System.Drawing.Color.Transparent;
            this.lblTitle.Font = new System.Drawing.Font("Arial", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTitle.ForeColor = System.Drawing.Color.White;
            this.lblTitle.Location = new System.Drawing.Point(12, 13);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(499, 24);
            this.lblTitle.TabIndex = 0;
            this.lblTitle.Text = "Create Time Card";
            this.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // cboProjDescs
            // 
            this.cboProjDescs.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.cboProjDescs.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.cboProjDescs.FormattingEnabled = true;
            this.cboProjDescs.Location = new System.Drawing.Point(90, 174);
            this.cboProjDescs.Name = "cboProjDescs";
            this.cboProjDescs.Size = new System.Drawing.Size(293, 21);
            this.cboProjDescs.TabIndex = 9;
            this.cboProjDescs.SelectedIndexChanged += new System.EventHandler(this.cboProjDescs_SelectedIndexChanged);
            // 
            // lblProject
            // 
            this.lblProject.BackColor = System.Drawing.Color.Transparent;
            this.lblProject.Location = new System.Drawing.Point(16, 177);
            this.lblProject.Name = "lblProject";
            this.lblProject.Size = new System.Drawing.Size(68, 13);
            this.lblProject.TabIndex = 2;
            this.lblProject.Text = "Project";
            this.lblProject.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblStaff
            // 
            this.lblStaff.BackColor = System.Drawing.Color.Transparent;
            this.lblStaff.Location = new System.Drawing.Point(16, 73);
            this.lblStaff.Name = "lblStaff";
            this.lblStaff.Size = new System.Drawing.Size(68, 13);
            this.lblStaff.TabIndex = 4;
            this.lblStaff.Text = "Staff";
            this.lblStaff.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // cboStaff
            // 
            this.cboStaff.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.cboStaff.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.cboStaff.FormattingEnabled = true;
            this.cboStaff.Location = new System.Drawing.Point(90, 70);
            this.cboStaff.Name = "cboStaff";
            this.cboStaff.Size = new System.Drawing.Size(293, 21);
            this.cboStaff.TabIndex = 1;
            // 
            // dtpStartTime
            // 
            this.dtpStartTime.Checked = false;
            this.dtpStartTime.CustomFormat = "h:mm tt";
            this.dtpStartTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpStartTime.Location = new System.Drawing.Point(90, 97);
            this.dtpStartTime.Name = "dtpStartTime";
            this.dtpStartTime.ShowUpDown = true;
            this.dtpStartTime.Size = new System.Drawing.Size(77, 20);
            this.dtpStartTime.TabIndex = 2;
            this.dtpStartTime.ValueChanged += new System.EventHandler(this.dtpStartTime_ValueChanged);
            // 
            // dtpEndTime
            // 
            this.dtpEndTime.Checked = false;
            this.dtpEndTime.CustomFormat = "h:mm tt";
            this.dtpEndTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpEndTime.Location = new System.Drawing.Point(209, 97);
            this.dtpEndTime.Name = "dtpEndTime";
            this.dtpEndTime.ShowUpDown = true;
            this.dtpEndTime.Size = new System.Drawing.Size(77, 20);
            this.dtpEndTime.TabIndex = 3;
            this.dtpEndTime.ValueChanged += new System.EventHandler(this.dtpEndTime_ValueChanged);
            // 
            // lblEnd
            // 
            this.lblEnd.AutoSize = true;
            this.lblEnd.BackColor = System.Drawing.Color.Transparent;
            this.lblEnd.Location = new System.Drawing.Point(177, 100);
            this.lblEnd.Name = "lblEnd";
            this.lblEnd.Size = new System.Drawing.Size(26, 13);
            this.lblEnd.TabIndex = 7;
            this.lblEnd.Text = "End";
            // 
            // lblStart
            // 
            this.lblStart.AutoSize = true;
            this.lblStart.BackColor = System.Drawing.Color.Transparent;
            this.lblStart.Location = new System.Drawing.Point(55, 100);
            this.lblStart.Name = "lblStart";
            this.lblStart.Size = new System.Drawing.Size(29, 13);
            this.lblStart.TabIndex = 8;
            this.lblStart.Text = "Start";
            // 
            // dtpDate
            // 
            this.dtpDate.CustomFormat = "M/d/yyyy";
            this.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpDate.Location = new System.Drawing.Point(328, 97);
            this.dtpDate.Name = "dtpDate";
            this.dtpDate.Size = new System.Drawing.Size(99, 20);
            this.dtpDate.TabIndex = 4;
            // 
            // lblDate
            // 
            this.lblDate.AutoSize = true;
            this.lblDate.BackColor = System.Drawing.Color.Transparent;
            this.lblDate.Location = new System.Drawing.Point(292, 100);
            this.lblDate.Name = "lblDate";
            this.lblDate.Size = new System.Drawing.Size(30, 13);
            this.lblDate.TabIndex = 10;
            this.lblDate.Text = "Date";
            // 
            // lblWorkCode
            // 
            this.lblWorkCode.BackColor = System.Drawing.Color.Transparent;
            this.lblWorkCode.Location = new System.Drawing.Point(16, 150);
            this.lblWorkCode.Name = "lblWorkCode";
            this.lblWorkCode.Size = new System.Drawing.Size(68, 13);
            this.lblWorkCode.TabIndex = 12;
            this.lblWorkCode.Text = "Work Code";
            this.lblWorkCode.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // cboWorkCodeNumeric
            // 
            this.cboWorkCodeNumeric.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.cboWorkCodeNumeric.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.cboWorkCodeNumeric.FormattingEnabled = true;
            this.cboWorkCodeNumeric.Location = new System.Drawing.Point(90, 147);
            this.cboWorkCodeNumeric.Name = "cboWorkCodeNumeric";
            this.cboWorkCodeNumeric.Size = new System.Drawing.Size(66, 21);
            this.cboWorkCodeNumeric.TabIndex = 7;
            this.cboWorkCodeNumeric.SelectedIndexChanged += new System.EventHandler(this.cboWorkCodeNumeric_SelectedIndexChanged);
            // 
            // cboWorkCodeDesc
            // 
            this.cboWorkCodeDesc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.cboWorkCodeDesc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.cboWorkCodeDesc.FormattingEnabled = true;
            this.cboWorkCodeDesc.Location = new System.Drawing.Point(162, 147);
            this.cboWorkCodeDesc.Name = "cboWorkCodeDesc";
            this.cboWorkCodeDesc.Size = new System.Drawing.Size(221, 21);
            this.cboWorkCodeDesc.TabIndex = 8;
            this.cboWorkCodeDesc.SelectedIndexChanged += new System.EventHandler(this.cboWorkCodeDesc_SelectedIndexChanged);
            this.cboWorkCodeDesc.TextChanged += new System.EventHandler(this.cboWorkCodeDesc_TextChanged);
            // 
            // nudTotalHours
            // 
            this.nudTotalHours.DecimalPlaces = 2;
            this.nudTotalHours.Location = new System.Drawing.Point(90, 121);
            this.nudTotalHours.Name = "nudTotalHours";
            this.nudTotalHours.Size = new System.Drawing.Size(77, 20);
            this.nudTotalHours.TabIndex = 5;
            this.nudTotalHours.ValueChanged += new System.EventHandler(this.nudTotalHours_ValueChanged);
            // 
            // lblTotalHours
            // 
            this.lblTotalHours.BackColor = System.Drawing.Color.Transparent;
            this.lblTotalHours.Location = new System.Drawing.Point(16, 123);
            this.lblTotalHours.Name = "lblTotalHours";
            this.lblTotalHours.Size = new System.Drawing.Size(68, 13);
            this.lblTotalHours.TabIndex = 15;
            this.lblTotalHours.Text = "Total Hours";
            this.lblTotalHours.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // chkBillable
            // 
            this.chkBillable.AutoSize = true;
            this.chkBillable.BackColor = System.Drawing.Color.Transparent;
            this.chkBillable.Location = new System.Drawing.Point(173, 123);
            this.chkBillable.Name = "chkBillable";
            this.chkBillable.Size = new System.Drawing.Size(59, 17);
            this.chkBillable.TabIndex = 6;
            this.chkBillable.Text = "Billable";
            this.chkBillable.UseVisualStyleBackColor = false;
            // 
            // btnOK
            // 
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOK.Location = new System.Drawing.Point(436, 294);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 12;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.Location = new System.Drawing.Point(355, 294);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 11;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // lblNote
            // 
            this.lblNote.BackColor = System.Drawing.Color.Transparent;
            this.lblNote.Location = new System.Drawing.Point(16, 204);
            this.lblNote.Name = "lblNote";
            this.lblNote.Size = new System.Drawing.Size(68, 13);
            this.lblNote.TabIndex = 19;
            this.lblNote.Text = "Note";
            this.lblNote.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // txtNote
            // 
            this.txtNote.AcceptsReturn = true;
            this.txtNote.Location = new System.Drawing.Point(90, 201);
            this.txtNote.Multiline = true;
            this.txtNote.Name = "txtNote";
            this.txtNote.Size = new System.Drawing.Size(373, 83);
            this.txtNote.TabIndex = 10;
            // 
            // CreateTimeCard
            // 
            this.AcceptButton = this.btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("$this.BackgroundImage")));
            this.ClientSize = new System.Drawing.Size(523, 329);
            this.Controls.Add(this.txtNote);
            this.Controls.Add(this.lblNote);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.chkBillable);
            this.Controls.Add(this.lblTotalHours);
            this.Controls.Add(this.nudTotalHours);
            this.Controls.Add(this.cboWorkCodeDesc);
            this.Controls.Add(this.lblWorkCode);
            this.Controls.Add(this.cboWorkCodeNumeric);
            this.Controls.Add(this.dtpDate);
            this.Controls.Add(this.lblDate);
            this.Controls.Add(this.dtpStartTime);
            this.Controls.Add(this.lblStart);
            this.Controls.Add(this.dtpEndTime);
            this.Controls.Add(this.lblEnd);
            this.Controls.Add(this.lblStaff);
            this.Controls.Add(this.cboStaff);
            this.Controls.Add(this.lblProject);
            this.Controls.Add(this.cboProjDescs);
            this.Controls.Add(this.lblTitle);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(450, 325);
            this.Name = "CreateTimeCard";
            this.Text = "232";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.CreateTimeCard_FormClosing);
            this.Load += new System.EventHandler(this.CreateTimeCard_Load);
            ((System.ComponentModel.ISupportInitialize)(this.nudTotalHours)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label lblTitle;
        private System.Windows.Forms.ComboBox cboProjDescs;
        private System.Windows.Forms.Label lblProject;
        private System.Windows.Forms.Label lblStaff;
        private System.Windows.Forms.ComboBox cboStaff;
        private System.Windows.Forms.DateTimePicker dtpStartTime;
        private System.Windows.Forms.DateTimePicker dtpEndTime;
        private System.Windows.Forms.Label lblEnd;
        private System.Windows.Forms.Label lblStart;
        private System.Windows.Forms.DateTimePicker dtpDate;
        private System.Windows.Forms.Label lblDate;
        private System.Windows.Forms.Label lblWorkCode;
        private System.Windows.Forms.ComboBox cboWorkCodeNumeric;
        private System.Windows.Forms.ComboBox cboWorkCodeDesc;
        private System.Windows.Forms.NumericUpDown nudTotalHours;
        private System.Windows.Forms.Label lblTotalHours;
        private System.Windows.Forms.CheckBox chkBillable;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Label lblNote;
        private System.Windows.Forms.TextBox txtNote;
    }
}
