<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboFileName = New System.Windows.Forms.ComboBox()
        Me.NewDocumentManagerBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.rtbNote = New System.Windows.Forms.RichTextBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ContactNameManagerBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboProject = New System.Windows.Forms.ComboBox()
        Me.ProjectManagerBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.cboYear = New System.Windows.Forms.ComboBox()
        Me.cboContact = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboCategory = New System.Windows.Forms.ComboBox()
        Me.DocCategoryManagerBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.loadingTimer = New System.Windows.Forms.Timer(Me.components)
        Me.loadingPanel = New System.Windows.Forms.Panel()
        Me.lblPresentStatus = New System.Windows.Forms.Label()
        Me.loadingProgressBar = New System.Windows.Forms.ProgressBar()
        CType(Me.NewDocumentManagerBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ContactNameManagerBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProjectManagerBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DocCategoryManagerBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.loadingPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(391, 232)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(45, 12)
        Me.Label12.TabIndex = 66
        Me.Label12.Text = "(Optional)"
        '
        'cboFileName
        '
        Me.cboFileName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFileName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cboFileName.DataBindings.Add(New System.Windows.Forms.Binding("SelectedItem", Me.NewDocumentManagerBindingSource, "FileName", True))
        Me.cboFileName.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.NewDocumentManagerBindingSource, "FileName", True))
        Me.cboFileName.FormattingEnabled = True
        Me.cboFileName.Location = New System.Drawing.Point(90, 332)
        Me.cboFileName.Name = "cboFileName"
        Me.cboFileName.Size = New System.Drawing.Size(295, 21)
        Me.cboFileName.TabIndex = 51
        '
        'NewDocumentManagerBindingSource
        '
        Me.NewDocumentManagerBindingSource.DataSource = GetType(PrintToOTP.NewDocumentManager)
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(391, 337)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 12)
        Me.Label6.TabIndex = 64
        Me.Label6.Text = "(Required)"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.BackgroundImage = My.Resources.Resources._Exit
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Location = New System.Drawing.Point(473, 12)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(21, 21)
        Me.PictureBox2.TabIndex = 63
        Me.PictureBox2.TabStop = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(52, 230)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(32, 14)
        Me.Label11.TabIndex = 61
        Me.Label11.Text = "Note"
        '
        'rtbNote
        '
        Me.rtbNote.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.NewDocumentManagerBindingSource, "Note", True))
        Me.rtbNote.Location = New System.Drawing.Point(90, 227)
        Me.rtbNote.Name = "rtbNote"
        Me.rtbNote.Size = New System.Drawing.Size(295, 99)
        Me.rtbNote.TabIndex = 49
        Me.rtbNote.Text = ""
        '
        'cmdCancel
        '
        Me.cmdCancel.Image = My.Resources.Resources.btn_cancel
        Me.cmdCancel.Location = New System.Drawing.Point(324, 366)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(61, 21)
        Me.cmdCancel.TabIndex = 60
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdSave.Image = My.Resources.Resources.btn_send
        Me.cmdSave.Location = New System.Drawing.Point(391, 366)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(61, 21)
        Me.cmdSave.TabIndex = 59
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(391, 122)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(48, 12)
        Me.Label10.TabIndex = 58
        Me.Label10.Text = "(Required)"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(391, 206)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(45, 12)
        Me.Label9.TabIndex = 57
        Me.Label9.Text = "(Optional)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(391, 178)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(45, 12)
        Me.Label8.TabIndex = 56
        Me.Label8.Text = "(Optional)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(391, 150)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(45, 12)
        Me.Label7.TabIndex = 55
        Me.Label7.Text = "(Optional)"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(27, 204)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 14)
        Me.Label5.TabIndex = 54
        Me.Label5.Text = "Category"
        '
        'ContactNameManagerBindingSource
        '
        Me.ContactNameManagerBindingSource.DataSource = GetType(PrintToOTP.ContactNameManager)
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(38, 176)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 14)
        Me.Label4.TabIndex = 53
        Me.Label4.Text = "Project"
        '
        'cboProject
        '
        Me.cboProject.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProject.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cboProject.DataSource = Me.ProjectManagerBindingSource
        Me.cboProject.DisplayMember = "DisplayAs"
        Me.cboProject.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cboProject.FormattingEnabled = True
        Me.cboProject.Location = New System.Drawing.Point(90, 173)
        Me.cboProject.Name = "cboProject"
        Me.cboProject.Size = New System.Drawing.Size(295, 21)
        Me.cboProject.TabIndex = 47
        Me.cboProject.ValueMember = "ProjectID"
        '
        'ProjectManagerBindingSource
        '
        Me.ProjectManagerBindingSource.DataSource = GetType(PrintToOTP.ProjectManager)
        '
        'cboYear
        '
        Me.cboYear.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboYear.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cboYear.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cboYear.FormattingEnabled = True
        Me.cboYear.Location = New System.Drawing.Point(90, 145)
        Me.cboYear.Name = "cboYear"
        Me.cboYear.Size = New System.Drawing.Size(295, 21)
        Me.cboYear.TabIndex = 46
        '
        'cboContact
        '
        Me.cboContact.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboContact.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cboContact.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.NewDocumentManagerBindingSource, "ContactID", True))
        Me.cboContact.DataSource = Me.ContactNameManagerBindingSource
        Me.cboContact.DisplayMember = "Name"
        Me.cboContact.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cboContact.FormattingEnabled = True
        Me.cboContact.Location = New System.Drawing.Point(90, 117)
        Me.cboContact.Name = "cboContact"
        Me.cboContact.Size = New System.Drawing.Size(295, 21)
        Me.cboContact.TabIndex = 45
        Me.cboContact.ValueMember = "ContactID"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(52, 148)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 14)
        Me.Label3.TabIndex = 52
        Me.Label3.Text = "Year"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(25, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 14)
        Me.Label2.TabIndex = 65
        Me.Label2.Text = "Company"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(24, 335)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 14)
        Me.Label1.TabIndex = 50
        Me.Label1.Text = "File Name"
        '
        'cboCategory
        '
        Me.cboCategory.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCategory.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cboCategory.DataSource = Me.DocCategoryManagerBindingSource
        Me.cboCategory.DisplayMember = "Description"
        Me.cboCategory.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cboCategory.FormattingEnabled = True
        Me.cboCategory.Location = New System.Drawing.Point(90, 201)
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.Size = New System.Drawing.Size(295, 21)
        Me.cboCategory.TabIndex = 48
        Me.cboCategory.ValueMember = "FileTypeID"
        '
        'DocCategoryManagerBindingSource
        '
        Me.DocCategoryManagerBindingSource.DataSource = GetType(PrintToOTP.DocCategoryManager)
        '
        'txtFileName
        '
        Me.txtFileName.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.NewDocumentManagerBindingSource, "FileName", True))
        Me.txtFileName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtFileName.Location = New System.Drawing.Point(90, 332)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(295, 20)
        Me.txtFileName.TabIndex = 44
        Me.txtFileName.TabStop = False
        '
        'loadingTimer
        '
        Me.loadingTimer.Enabled = True
        Me.loadingTimer.Interval = 500
        '
        'loadingPanel
        '
        Me.loadingPanel.Controls.Add(Me.lblPresentStatus)
        Me.loadingPanel.Controls.Add(Me.loadingProgressBar)
        Me.loadingPanel.Location = New System.Drawing.Point(13, 76)
        Me.loadingPanel.Name = "loadingPanel"
        Me.loadingPanel.Size = New System.Drawing.Size(481, 311)
        Me.loadingPanel.TabIndex = 67
        '
        'lblPresentStatus
        '
        Me.lblPresentStatus.AutoSize = True
        Me.lblPresentStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPresentStatus.Location = New System.Drawing.Point(29, 121)
        Me.lblPresentStatus.Name = "lblPresentStatus"
        Me.lblPresentStatus.Size = New System.Drawing.Size(93, 17)
        Me.lblPresentStatus.TabIndex = 1
        Me.lblPresentStatus.Text = "Initializing . . ."
        '
        'loadingProgressBar
        '
        Me.loadingProgressBar.Location = New System.Drawing.Point(32, 145)
        Me.loadingProgressBar.Name = "loadingProgressBar"
        Me.loadingProgressBar.Size = New System.Drawing.Size(418, 23)
        Me.loadingProgressBar.TabIndex = 0
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.TopLogo
        Me.ClientSize = New System.Drawing.Size(506, 393)
        Me.Controls.Add(Me.loadingPanel)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.cboFileName)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.rtbNote)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboProject)
        Me.Controls.Add(Me.cboYear)
        Me.Controls.Add(Me.cboContact)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboCategory)
        Me.Controls.Add(Me.txtFileName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Form1"
        Me.Text = "Form1"
        CType(Me.NewDocumentManagerBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ContactNameManagerBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProjectManagerBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DocCategoryManagerBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.loadingPanel.ResumeLayout(False)
        Me.loadingPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cboFileName As System.Windows.Forms.ComboBox
    Friend WithEvents NewDocumentManagerBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents rtbNote As System.Windows.Forms.RichTextBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ContactNameManagerBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboProject As System.Windows.Forms.ComboBox
    Friend WithEvents ProjectManagerBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents cboYear As System.Windows.Forms.ComboBox
    Friend WithEvents cboContact As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents DocCategoryManagerBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents loadingTimer As System.Windows.Forms.Timer
    Friend WithEvents loadingPanel As System.Windows.Forms.Panel
    Friend WithEvents lblPresentStatus As System.Windows.Forms.Label
    Friend WithEvents loadingProgressBar As System.Windows.Forms.ProgressBar

End Class
