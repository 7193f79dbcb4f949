<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IntegrationForm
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
        Dim ListBoxColumn1 As csctls.TextControls.MultiColumnListBox.ListBoxColumn = New csctls.TextControls.MultiColumnListBox.ListBoxColumn()
        Dim ListBoxColumn2 As csctls.TextControls.MultiColumnListBox.ListBoxColumn = New csctls.TextControls.MultiColumnListBox.ListBoxColumn()
        Dim ListBoxColumn3 As csctls.TextControls.MultiColumnListBox.ListBoxColumn = New csctls.TextControls.MultiColumnListBox.ListBoxColumn()
        Dim ListBoxColumn4 As csctls.TextControls.MultiColumnListBox.ListBoxColumn = New csctls.TextControls.MultiColumnListBox.ListBoxColumn()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IntegrationForm))
        Me.cmdImport = New System.Windows.Forms.Button()
        Me.lblAvailableContacts = New System.Windows.Forms.Label()
        Me.AvailableContactBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.lstAvailableContacts = New csctls.TextControls.MultiColumnListBox()
        Me.txtProFileFolder = New System.Windows.Forms.TextBox()
        Me.cmdFindProFileFolder = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.cboYear = New System.Windows.Forms.ComboBox()
        Me.YearBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblYear = New System.Windows.Forms.Label()
        Me.txtAvailableContactFilter = New System.Windows.Forms.TextBox()
        Me.pbClearAvailable = New System.Windows.Forms.PictureBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lstSelectedContacts = New csctls.TextControls.MultiColumnListBox()
        Me.SelectedContactBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblSelectedContacts = New System.Windows.Forms.Label()
        Me.txtSelectedContactFilter = New System.Windows.Forms.TextBox()
        Me.pbClearSelected = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdAddAll = New System.Windows.Forms.Button()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.cmdRemoveAll = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chkShowNonSyncdPelriNor = New System.Windows.Forms.CheckBox()
        Me.lblNumberAvailablePelriNorFiles = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblNumberSelectedPelriNorFiles = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.grpOptions = New System.Windows.Forms.GroupBox()
        Me.cboReturnType = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtExportFolder = New System.Windows.Forms.TextBox()
        Me.cmdExportFolder = New System.Windows.Forms.Button()
        Me.cmdUpdatePelriNor = New System.Windows.Forms.Button()
        Me.cboIntegration = New System.Windows.Forms.ComboBox()
        Me.lblIntegration = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpImport = New System.Windows.Forms.TabPage()
        Me.cboProFileYear = New System.Windows.Forms.ComboBox()
        Me.YearBindingSource2 = New System.Windows.Forms.BindingSource(Me.components)
        Me.cboProFileType = New System.Windows.Forms.ComboBox()
        Me.TypeBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblFileType = New System.Windows.Forms.Label()
        Me.lblFileYear = New System.Windows.Forms.Label()
        Me.chkUseOperatingName = New System.Windows.Forms.CheckBox()
        Me.cmdGetImportedProFileClients = New System.Windows.Forms.Button()
        Me.cmdGetNewProFileClients = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdGetAllProFileClients = New System.Windows.Forms.Button()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lblNumberAvailableProFileFiles = New System.Windows.Forms.Label()
        Me.lstAvailableProFile = New System.Windows.Forms.ListBox()
        Me.AvailableProFileBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.txtAvailableProFileFilter = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pbClearAvailableProFile = New System.Windows.Forms.PictureBox()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.lblNumberSelectedProFIleFiles = New System.Windows.Forms.Label()
        Me.lstSelectedProFile = New System.Windows.Forms.ListBox()
        Me.SelectedProFileBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.txtSelectedProFileFilter = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pbClearSelectedProFile = New System.Windows.Forms.PictureBox()
        Me.PictureBox12 = New System.Windows.Forms.PictureBox()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.PictureBox14 = New System.Windows.Forms.PictureBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.cmdRemoveProFile = New System.Windows.Forms.Button()
        Me.cmdRemoveAllProFile = New System.Windows.Forms.Button()
        Me.cmdAddProFile = New System.Windows.Forms.Button()
        Me.cmdAddAllProFile = New System.Windows.Forms.Button()
        Me.tpExport = New System.Windows.Forms.TabPage()
        Me.cmdUpdateIntegration = New System.Windows.Forms.Button()
        Me.cmdExport = New System.Windows.Forms.Button()
        Me.cmdLink = New System.Windows.Forms.Button()
        CType(Me.AvailableContactBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.YearBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbClearAvailable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SelectedContactBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbClearSelected, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.grpOptions.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpImport.SuspendLayout()
        CType(Me.YearBindingSource2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TypeBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.AvailableProFileBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbClearAvailableProFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        CType(Me.SelectedProFileBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbClearSelectedProFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.tpExport.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdImport
        '
        Me.cmdImport.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdImport.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cmdImport.Location = New System.Drawing.Point(183, 395)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(82, 23)
        Me.cmdImport.TabIndex = 5
        Me.cmdImport.Text = "Import"
        Me.cmdImport.UseVisualStyleBackColor = True
        '
        'lblAvailableContacts
        '
        Me.lblAvailableContacts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAvailableContacts.BackColor = System.Drawing.Color.Transparent
        Me.lblAvailableContacts.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblAvailableContacts.Location = New System.Drawing.Point(3, 33)
        Me.lblAvailableContacts.Name = "lblAvailableContacts"
        Me.lblAvailableContacts.Size = New System.Drawing.Size(133, 13)
        Me.lblAvailableContacts.TabIndex = 7
        Me.lblAvailableContacts.Text = "Available Contacts"
        Me.lblAvailableContacts.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AvailableContactBindingSource
        '
        Me.AvailableContactBindingSource.DataSource = GetType(LinqLayer.ContactNameManager)
        '
        'lstAvailableContacts
        '
        Me.lstAvailableContacts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        ListBoxColumn1.DataMember = "AccountNumber"
        ListBoxColumn1.Font = New System.Drawing.Font("Arial", 8.25!)
        ListBoxColumn1.SizeMode = csctls.TextControls.MultiColumnListBox.ListBoxSizeMode.Fixed
        ListBoxColumn1.Width = 50
        ListBoxColumn2.DataMember = "Name"
        ListBoxColumn2.Font = New System.Drawing.Font("Arial", 8.25!)
        ListBoxColumn2.SizeMode = csctls.TextControls.MultiColumnListBox.ListBoxSizeMode.Proportional
        ListBoxColumn2.Width = 50
        Me.lstAvailableContacts.Columns.Add(ListBoxColumn1)
        Me.lstAvailableContacts.Columns.Add(ListBoxColumn2)
        Me.lstAvailableContacts.DataSource = Me.AvailableContactBindingSource
        Me.lstAvailableContacts.DisplayMember = "Name"
        Me.lstAvailableContacts.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.lstAvailableContacts.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lstAvailableContacts.FormattingEnabled = True
        Me.lstAvailableContacts.Location = New System.Drawing.Point(3, 54)
        Me.lstAvailableContacts.Name = "lstAvailableContacts"
        Me.lstAvailableContacts.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstAvailableContacts.Size = New System.Drawing.Size(198, 231)
        Me.lstAvailableContacts.TabIndex = 8
        Me.lstAvailableContacts.ValueMember = "ContactID"
        '
        'txtProFileFolder
        '
        Me.txtProFileFolder.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtProFileFolder.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtProFileFolder.Location = New System.Drawing.Point(6, 28)
        Me.txtProFileFolder.Name = "txtProFileFolder"
        Me.txtProFileFolder.Size = New System.Drawing.Size(337, 20)
        Me.txtProFileFolder.TabIndex = 9
        '
        'cmdFindProFileFolder
        '
        Me.cmdFindProFileFolder.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdFindProFileFolder.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cmdFindProFileFolder.Location = New System.Drawing.Point(349, 25)
        Me.cmdFindProFileFolder.Name = "cmdFindProFileFolder"
        Me.cmdFindProFileFolder.Size = New System.Drawing.Size(24, 23)
        Me.cmdFindProFileFolder.TabIndex = 10
        Me.cmdFindProFileFolder.Text = "..."
        Me.cmdFindProFileFolder.UseVisualStyleBackColor = True
        '
        'cboYear
        '
        Me.cboYear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cboYear.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboYear.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboYear.DataSource = Me.YearBindingSource
        Me.cboYear.DisplayMember = "Display"
        Me.cboYear.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cboYear.FormattingEnabled = True
        Me.cboYear.Location = New System.Drawing.Point(56, 30)
        Me.cboYear.Name = "cboYear"
        Me.cboYear.Size = New System.Drawing.Size(72, 21)
        Me.cboYear.TabIndex = 11
        Me.cboYear.ValueMember = "Value"
        '
        'YearBindingSource
        '
        Me.YearBindingSource.DataSource = GetType(GenericItem)
        '
        'lblYear
        '
        Me.lblYear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblYear.AutoSize = True
        Me.lblYear.BackColor = System.Drawing.Color.Transparent
        Me.lblYear.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblYear.Location = New System.Drawing.Point(78, 14)
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Size = New System.Drawing.Size(29, 13)
        Me.lblYear.TabIndex = 12
        Me.lblYear.Text = "Year"
        '
        'txtAvailableContactFilter
        '
        Me.txtAvailableContactFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAvailableContactFilter.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAvailableContactFilter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAvailableContactFilter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtAvailableContactFilter.Location = New System.Drawing.Point(44, 7)
        Me.txtAvailableContactFilter.Multiline = True
        Me.txtAvailableContactFilter.Name = "txtAvailableContactFilter"
        Me.txtAvailableContactFilter.Size = New System.Drawing.Size(131, 16)
        Me.txtAvailableContactFilter.TabIndex = 245
        Me.txtAvailableContactFilter.Text = "Search"
        '
        'pbClearAvailable
        '
        Me.pbClearAvailable.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbClearAvailable.BackColor = System.Drawing.Color.White
        Me.pbClearAvailable.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbClearAvailable.Image = My.Resources.Resources.btn_clear
        Me.pbClearAvailable.Location = New System.Drawing.Point(177, 7)
        Me.pbClearAvailable.Name = "pbClearAvailable"
        Me.pbClearAvailable.Size = New System.Drawing.Size(14, 15)
        Me.pbClearAvailable.TabIndex = 247
        Me.pbClearAvailable.TabStop = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox7.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox7.BackgroundImage = My.Resources.Resources.search_boxbackground1
        Me.PictureBox7.Location = New System.Drawing.Point(44, 3)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(139, 22)
        Me.PictureBox7.TabIndex = 249
        Me.PictureBox7.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox6.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox6.Image = My.Resources.Resources.search_boxright1
        Me.PictureBox6.Location = New System.Drawing.Point(182, 3)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(16, 22)
        Me.PictureBox6.TabIndex = 248
        Me.PictureBox6.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox4.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox4.Image = My.Resources.Resources.search_button1
        Me.PictureBox4.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(43, 22)
        Me.PictureBox4.TabIndex = 246
        Me.PictureBox4.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(12, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(541, 23)
        Me.lblTitle.TabIndex = 250
        Me.lblTitle.Text = "Integrations"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lstSelectedContacts
        '
        Me.lstSelectedContacts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        ListBoxColumn3.DataMember = "AccountNumber"
        ListBoxColumn3.Font = New System.Drawing.Font("Arial", 8.25!)
        ListBoxColumn3.SizeMode = csctls.TextControls.MultiColumnListBox.ListBoxSizeMode.Fixed
        ListBoxColumn3.Width = 50
        ListBoxColumn4.DataMember = "Name"
        ListBoxColumn4.Font = New System.Drawing.Font("Arial", 8.25!)
        ListBoxColumn4.SizeMode = csctls.TextControls.MultiColumnListBox.ListBoxSizeMode.Proportional
        ListBoxColumn4.Width = 50
        Me.lstSelectedContacts.Columns.Add(ListBoxColumn3)
        Me.lstSelectedContacts.Columns.Add(ListBoxColumn4)
        Me.lstSelectedContacts.DataSource = Me.SelectedContactBindingSource
        Me.lstSelectedContacts.DisplayMember = "Name"
        Me.lstSelectedContacts.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.lstSelectedContacts.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lstSelectedContacts.FormattingEnabled = True
        Me.lstSelectedContacts.Location = New System.Drawing.Point(3, 54)
        Me.lstSelectedContacts.Name = "lstSelectedContacts"
        Me.lstSelectedContacts.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstSelectedContacts.Size = New System.Drawing.Size(199, 231)
        Me.lstSelectedContacts.TabIndex = 251
        Me.lstSelectedContacts.ValueMember = "ContactID"
        '
        'SelectedContactBindingSource
        '
        Me.SelectedContactBindingSource.DataSource = GetType(LinqLayer.ContactNameManager)
        '
        'lblSelectedContacts
        '
        Me.lblSelectedContacts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSelectedContacts.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectedContacts.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblSelectedContacts.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSelectedContacts.Location = New System.Drawing.Point(3, 33)
        Me.lblSelectedContacts.Name = "lblSelectedContacts"
        Me.lblSelectedContacts.Size = New System.Drawing.Size(134, 13)
        Me.lblSelectedContacts.TabIndex = 252
        Me.lblSelectedContacts.Text = "Selected Contacts"
        Me.lblSelectedContacts.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSelectedContactFilter
        '
        Me.txtSelectedContactFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSelectedContactFilter.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSelectedContactFilter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSelectedContactFilter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtSelectedContactFilter.Location = New System.Drawing.Point(44, 7)
        Me.txtSelectedContactFilter.Multiline = True
        Me.txtSelectedContactFilter.Name = "txtSelectedContactFilter"
        Me.txtSelectedContactFilter.Size = New System.Drawing.Size(132, 16)
        Me.txtSelectedContactFilter.TabIndex = 253
        Me.txtSelectedContactFilter.Text = "Search"
        '
        'pbClearSelected
        '
        Me.pbClearSelected.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbClearSelected.BackColor = System.Drawing.Color.White
        Me.pbClearSelected.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbClearSelected.Image = My.Resources.Resources.btn_clear
        Me.pbClearSelected.Location = New System.Drawing.Point(178, 7)
        Me.pbClearSelected.Name = "pbClearSelected"
        Me.pbClearSelected.Size = New System.Drawing.Size(14, 15)
        Me.pbClearSelected.TabIndex = 255
        Me.pbClearSelected.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.BackgroundImage = My.Resources.Resources.search_boxbackground1
        Me.PictureBox2.Location = New System.Drawing.Point(44, 3)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(140, 22)
        Me.PictureBox2.TabIndex = 257
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox3.Image = My.Resources.Resources.search_boxright1
        Me.PictureBox3.Location = New System.Drawing.Point(183, 3)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(16, 22)
        Me.PictureBox3.TabIndex = 256
        Me.PictureBox3.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox5.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox5.Image = My.Resources.Resources.search_button1
        Me.PictureBox5.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(43, 22)
        Me.PictureBox5.TabIndex = 254
        Me.PictureBox5.TabStop = False
        '
        'cmdAdd
        '
        Me.cmdAdd.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cmdAdd.Location = New System.Drawing.Point(10, 54)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(75, 23)
        Me.cmdAdd.TabIndex = 258
        Me.cmdAdd.Text = "Add"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdAddAll
        '
        Me.cmdAddAll.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cmdAddAll.Location = New System.Drawing.Point(10, 83)
        Me.cmdAddAll.Name = "cmdAddAll"
        Me.cmdAddAll.Size = New System.Drawing.Size(75, 23)
        Me.cmdAddAll.TabIndex = 259
        Me.cmdAddAll.Text = "Add All"
        Me.cmdAddAll.UseVisualStyleBackColor = True
        '
        'cmdRemove
        '
        Me.cmdRemove.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cmdRemove.Location = New System.Drawing.Point(10, 159)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(75, 23)
        Me.cmdRemove.TabIndex = 260
        Me.cmdRemove.Text = "Remove"
        Me.cmdRemove.UseVisualStyleBackColor = True
        '
        'cmdRemoveAll
        '
        Me.cmdRemoveAll.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cmdRemoveAll.Location = New System.Drawing.Point(10, 188)
        Me.cmdRemoveAll.Name = "cmdRemoveAll"
        Me.cmdRemoveAll.Size = New System.Drawing.Size(75, 23)
        Me.cmdRemoveAll.TabIndex = 261
        Me.cmdRemoveAll.Text = "Remove All"
        Me.cmdRemoveAll.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel3, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(6, 71)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(521, 318)
        Me.TableLayoutPanel1.TabIndex = 262
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.chkShowNonSyncdPelriNor)
        Me.Panel2.Controls.Add(Me.lblNumberAvailablePelriNorFiles)
        Me.Panel2.Controls.Add(Me.txtAvailableContactFilter)
        Me.Panel2.Controls.Add(Me.lblAvailableContacts)
        Me.Panel2.Controls.Add(Me.lstAvailableContacts)
        Me.Panel2.Controls.Add(Me.pbClearAvailable)
        Me.Panel2.Controls.Add(Me.PictureBox6)
        Me.Panel2.Controls.Add(Me.PictureBox7)
        Me.Panel2.Controls.Add(Me.PictureBox4)
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(204, 312)
        Me.Panel2.TabIndex = 2
        '
        'chkShowNonSyncdPelriNor
        '
        Me.chkShowNonSyncdPelriNor.AutoSize = True
        Me.chkShowNonSyncdPelriNor.Location = New System.Drawing.Point(3, 291)
        Me.chkShowNonSyncdPelriNor.Name = "chkShowNonSyncdPelriNor"
        Me.chkShowNonSyncdPelriNor.Size = New System.Drawing.Size(173, 17)
        Me.chkShowNonSyncdPelriNor.TabIndex = 262
        Me.chkShowNonSyncdPelriNor.Text = "Show only non-sync'd contacts"
        Me.chkShowNonSyncdPelriNor.UseVisualStyleBackColor = True
        '
        'lblNumberAvailablePelriNorFiles
        '
        Me.lblNumberAvailablePelriNorFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNumberAvailablePelriNorFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumberAvailablePelriNorFiles.ForeColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.lblNumberAvailablePelriNorFiles.Location = New System.Drawing.Point(142, 33)
        Me.lblNumberAvailablePelriNorFiles.Name = "lblNumberAvailablePelriNorFiles"
        Me.lblNumberAvailablePelriNorFiles.Size = New System.Drawing.Size(59, 13)
        Me.lblNumberAvailablePelriNorFiles.TabIndex = 252
        Me.lblNumberAvailablePelriNorFiles.Text = "0 Files"
        Me.lblNumberAvailablePelriNorFiles.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.Controls.Add(Me.lblNumberSelectedPelriNorFiles)
        Me.Panel3.Controls.Add(Me.txtSelectedContactFilter)
        Me.Panel3.Controls.Add(Me.lstSelectedContacts)
        Me.Panel3.Controls.Add(Me.lblSelectedContacts)
        Me.Panel3.Controls.Add(Me.pbClearSelected)
        Me.Panel3.Controls.Add(Me.PictureBox3)
        Me.Panel3.Controls.Add(Me.PictureBox2)
        Me.Panel3.Controls.Add(Me.PictureBox5)
        Me.Panel3.Location = New System.Drawing.Point(313, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(205, 312)
        Me.Panel3.TabIndex = 1
        '
        'lblNumberSelectedPelriNorFiles
        '
        Me.lblNumberSelectedPelriNorFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNumberSelectedPelriNorFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumberSelectedPelriNorFiles.ForeColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.lblNumberSelectedPelriNorFiles.Location = New System.Drawing.Point(143, 33)
        Me.lblNumberSelectedPelriNorFiles.Name = "lblNumberSelectedPelriNorFiles"
        Me.lblNumberSelectedPelriNorFiles.Size = New System.Drawing.Size(59, 13)
        Me.lblNumberSelectedPelriNorFiles.TabIndex = 258
        Me.lblNumberSelectedPelriNorFiles.Text = "0 Files"
        Me.lblNumberSelectedPelriNorFiles.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.cmdRemove)
        Me.Panel1.Controls.Add(Me.cmdRemoveAll)
        Me.Panel1.Controls.Add(Me.cmdAdd)
        Me.Panel1.Controls.Add(Me.cmdAddAll)
        Me.Panel1.Location = New System.Drawing.Point(213, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(94, 312)
        Me.Panel1.TabIndex = 0
        '
        'grpOptions
        '
        Me.grpOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpOptions.Controls.Add(Me.cboReturnType)
        Me.grpOptions.Controls.Add(Me.Label3)
        Me.grpOptions.Controls.Add(Me.txtExportFolder)
        Me.grpOptions.Controls.Add(Me.cmdExportFolder)
        Me.grpOptions.Controls.Add(Me.lblYear)
        Me.grpOptions.Controls.Add(Me.cboYear)
        Me.grpOptions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.grpOptions.Location = New System.Drawing.Point(6, 6)
        Me.grpOptions.Name = "grpOptions"
        Me.grpOptions.Size = New System.Drawing.Size(521, 59)
        Me.grpOptions.TabIndex = 263
        Me.grpOptions.TabStop = False
        Me.grpOptions.Text = "Options"
        '
        'cboReturnType
        '
        Me.cboReturnType.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cboReturnType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboReturnType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboReturnType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cboReturnType.FormattingEnabled = True
        Me.cboReturnType.Items.AddRange(New Object() {"T1", "T2", "T3", "Other"})
        Me.cboReturnType.Location = New System.Drawing.Point(318, 6)
        Me.cboReturnType.Name = "cboReturnType"
        Me.cboReturnType.Size = New System.Drawing.Size(54, 21)
        Me.cboReturnType.TabIndex = 16
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(196, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(116, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "ProFile Export folder for"
        '
        'txtExportFolder
        '
        Me.txtExportFolder.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtExportFolder.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtExportFolder.Location = New System.Drawing.Point(134, 30)
        Me.txtExportFolder.Name = "txtExportFolder"
        Me.txtExportFolder.Size = New System.Drawing.Size(300, 20)
        Me.txtExportFolder.TabIndex = 13
        '
        'cmdExportFolder
        '
        Me.cmdExportFolder.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdExportFolder.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cmdExportFolder.Location = New System.Drawing.Point(440, 27)
        Me.cmdExportFolder.Name = "cmdExportFolder"
        Me.cmdExportFolder.Size = New System.Drawing.Size(24, 23)
        Me.cmdExportFolder.TabIndex = 14
        Me.cmdExportFolder.Text = "..."
        Me.cmdExportFolder.UseVisualStyleBackColor = True
        '
        'cmdUpdatePelriNor
        '
        Me.cmdUpdatePelriNor.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdUpdatePelriNor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cmdUpdatePelriNor.Location = New System.Drawing.Point(271, 395)
        Me.cmdUpdatePelriNor.Name = "cmdUpdatePelriNor"
        Me.cmdUpdatePelriNor.Size = New System.Drawing.Size(78, 23)
        Me.cmdUpdatePelriNor.TabIndex = 265
        Me.cmdUpdatePelriNor.Text = "Update"
        Me.cmdUpdatePelriNor.UseVisualStyleBackColor = True
        '
        'cboIntegration
        '
        Me.cboIntegration.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cboIntegration.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cboIntegration.FormattingEnabled = True
        Me.cboIntegration.Items.AddRange(New Object() {"ProFile"})
        Me.cboIntegration.Location = New System.Drawing.Point(176, 73)
        Me.cboIntegration.Name = "cboIntegration"
        Me.cboIntegration.Size = New System.Drawing.Size(212, 21)
        Me.cboIntegration.TabIndex = 266
        '
        'lblIntegration
        '
        Me.lblIntegration.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblIntegration.AutoSize = True
        Me.lblIntegration.BackColor = System.Drawing.Color.Transparent
        Me.lblIntegration.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblIntegration.Location = New System.Drawing.Point(254, 54)
        Me.lblIntegration.Name = "lblIntegration"
        Me.lblIntegration.Size = New System.Drawing.Size(57, 13)
        Me.lblIntegration.TabIndex = 267
        Me.lblIntegration.Text = "Integration"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tpImport)
        Me.TabControl1.Controls.Add(Me.tpExport)
        Me.TabControl1.Location = New System.Drawing.Point(12, 114)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(541, 450)
        Me.TabControl1.TabIndex = 268
        '
        'tpImport
        '
        Me.tpImport.Controls.Add(Me.cboProFileYear)
        Me.tpImport.Controls.Add(Me.cboProFileType)
        Me.tpImport.Controls.Add(Me.lblFileType)
        Me.tpImport.Controls.Add(Me.lblFileYear)
        Me.tpImport.Controls.Add(Me.chkUseOperatingName)
        Me.tpImport.Controls.Add(Me.cmdGetImportedProFileClients)
        Me.tpImport.Controls.Add(Me.cmdGetNewProFileClients)
        Me.tpImport.Controls.Add(Me.Label4)
        Me.tpImport.Controls.Add(Me.cmdGetAllProFileClients)
        Me.tpImport.Controls.Add(Me.TableLayoutPanel2)
        Me.tpImport.Controls.Add(Me.cmdUpdatePelriNor)
        Me.tpImport.Controls.Add(Me.txtProFileFolder)
        Me.tpImport.Controls.Add(Me.cmdFindProFileFolder)
        Me.tpImport.Controls.Add(Me.cmdImport)
        Me.tpImport.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tpImport.Location = New System.Drawing.Point(4, 22)
        Me.tpImport.Name = "tpImport"
        Me.tpImport.Padding = New System.Windows.Forms.Padding(3)
        Me.tpImport.Size = New System.Drawing.Size(533, 424)
        Me.tpImport.TabIndex = 0
        Me.tpImport.Text = "Import to Practice Management"
        Me.tpImport.UseVisualStyleBackColor = True
        '
        'cboProFileYear
        '
        Me.cboProFileYear.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboProFileYear.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProFileYear.DataSource = Me.YearBindingSource2
        Me.cboProFileYear.DisplayMember = "Display"
        Me.cboProFileYear.FormattingEnabled = True
        Me.cboProFileYear.Location = New System.Drawing.Point(379, 26)
        Me.cboProFileYear.Name = "cboProFileYear"
        Me.cboProFileYear.Size = New System.Drawing.Size(71, 21)
        Me.cboProFileYear.TabIndex = 277
        Me.cboProFileYear.ValueMember = "Value"
        '
        'YearBindingSource2
        '
        Me.YearBindingSource2.DataSource = GetType(GenericItem)
        '
        'cboProFileType
        '
        Me.cboProFileType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboProFileType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProFileType.DataSource = Me.TypeBindingSource
        Me.cboProFileType.DisplayMember = "Display"
        Me.cboProFileType.FormattingEnabled = True
        Me.cboProFileType.Location = New System.Drawing.Point(456, 26)
        Me.cboProFileType.Name = "cboProFileType"
        Me.cboProFileType.Size = New System.Drawing.Size(71, 21)
        Me.cboProFileType.TabIndex = 276
        Me.cboProFileType.ValueMember = "Value"
        '
        'TypeBindingSource
        '
        Me.TypeBindingSource.DataSource = GetType(GenericItem)
        '
        'lblFileType
        '
        Me.lblFileType.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblFileType.AutoSize = True
        Me.lblFileType.BackColor = System.Drawing.Color.Transparent
        Me.lblFileType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblFileType.Location = New System.Drawing.Point(476, 10)
        Me.lblFileType.Name = "lblFileType"
        Me.lblFileType.Size = New System.Drawing.Size(31, 13)
        Me.lblFileType.TabIndex = 275
        Me.lblFileType.Text = "Type"
        '
        'lblFileYear
        '
        Me.lblFileYear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblFileYear.AutoSize = True
        Me.lblFileYear.BackColor = System.Drawing.Color.Transparent
        Me.lblFileYear.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblFileYear.Location = New System.Drawing.Point(400, 10)
        Me.lblFileYear.Name = "lblFileYear"
        Me.lblFileYear.Size = New System.Drawing.Size(29, 13)
        Me.lblFileYear.TabIndex = 274
        Me.lblFileYear.Text = "Year"
        '
        'chkUseOperatingName
        '
        Me.chkUseOperatingName.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.chkUseOperatingName.AutoSize = True
        Me.chkUseOperatingName.Location = New System.Drawing.Point(139, 372)
        Me.chkUseOperatingName.Name = "chkUseOperatingName"
        Me.chkUseOperatingName.Size = New System.Drawing.Size(254, 17)
        Me.chkUseOperatingName.TabIndex = 271
        Me.chkUseOperatingName.Text = "Use Operating Name for T2 clients (if applicable)"
        Me.chkUseOperatingName.UseVisualStyleBackColor = True
        '
        'cmdGetImportedProFileClients
        '
        Me.cmdGetImportedProFileClients.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cmdGetImportedProFileClients.Location = New System.Drawing.Point(312, 54)
        Me.cmdGetImportedProFileClients.Name = "cmdGetImportedProFileClients"
        Me.cmdGetImportedProFileClients.Size = New System.Drawing.Size(167, 23)
        Me.cmdGetImportedProFileClients.TabIndex = 270
        Me.cmdGetImportedProFileClients.Text = "Get Imported ProFile Clients"
        Me.cmdGetImportedProFileClients.UseVisualStyleBackColor = True
        '
        'cmdGetNewProFileClients
        '
        Me.cmdGetNewProFileClients.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cmdGetNewProFileClients.Location = New System.Drawing.Point(175, 54)
        Me.cmdGetNewProFileClients.Name = "cmdGetNewProFileClients"
        Me.cmdGetNewProFileClients.Size = New System.Drawing.Size(131, 23)
        Me.cmdGetNewProFileClients.TabIndex = 269
        Me.cmdGetNewProFileClients.Text = "Get New ProFile Clients"
        Me.cmdGetNewProFileClients.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(125, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 13)
        Me.Label4.TabIndex = 268
        Me.Label4.Text = "ProFile data folder"
        '
        'cmdGetAllProFileClients
        '
        Me.cmdGetAllProFileClients.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cmdGetAllProFileClients.Location = New System.Drawing.Point(53, 54)
        Me.cmdGetAllProFileClients.Name = "cmdGetAllProFileClients"
        Me.cmdGetAllProFileClients.Size = New System.Drawing.Size(116, 23)
        Me.cmdGetAllProFileClients.TabIndex = 267
        Me.cmdGetAllProFileClients.Text = "Get All ProFile Clients"
        Me.cmdGetAllProFileClients.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Panel4, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel5, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel6, 1, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(6, 83)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(521, 283)
        Me.TableLayoutPanel2.TabIndex = 266
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.Controls.Add(Me.lblNumberAvailableProFileFiles)
        Me.Panel4.Controls.Add(Me.lstAvailableProFile)
        Me.Panel4.Controls.Add(Me.txtAvailableProFileFilter)
        Me.Panel4.Controls.Add(Me.Label1)
        Me.Panel4.Controls.Add(Me.pbClearAvailableProFile)
        Me.Panel4.Controls.Add(Me.PictureBox8)
        Me.Panel4.Controls.Add(Me.PictureBox9)
        Me.Panel4.Controls.Add(Me.PictureBox10)
        Me.Panel4.Location = New System.Drawing.Point(3, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(204, 277)
        Me.Panel4.TabIndex = 2
        '
        'lblNumberAvailableProFileFiles
        '
        Me.lblNumberAvailableProFileFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNumberAvailableProFileFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumberAvailableProFileFiles.ForeColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.lblNumberAvailableProFileFiles.Location = New System.Drawing.Point(142, 33)
        Me.lblNumberAvailableProFileFiles.Name = "lblNumberAvailableProFileFiles"
        Me.lblNumberAvailableProFileFiles.Size = New System.Drawing.Size(59, 13)
        Me.lblNumberAvailableProFileFiles.TabIndex = 251
        Me.lblNumberAvailableProFileFiles.Text = "0 Files"
        Me.lblNumberAvailableProFileFiles.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lstAvailableProFile
        '
        Me.lstAvailableProFile.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstAvailableProFile.DataSource = Me.AvailableProFileBindingSource
        Me.lstAvailableProFile.DisplayMember = "Display"
        Me.lstAvailableProFile.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lstAvailableProFile.FormattingEnabled = True
        Me.lstAvailableProFile.Location = New System.Drawing.Point(3, 49)
        Me.lstAvailableProFile.Name = "lstAvailableProFile"
        Me.lstAvailableProFile.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstAvailableProFile.Size = New System.Drawing.Size(198, 225)
        Me.lstAvailableProFile.TabIndex = 250
        Me.lstAvailableProFile.ValueMember = "Value"
        '
        'AvailableProFileBindingSource
        '
        Me.AvailableProFileBindingSource.DataSource = GetType(GenericItem)
        '
        'txtAvailableProFileFilter
        '
        Me.txtAvailableProFileFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAvailableProFileFilter.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAvailableProFileFilter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAvailableProFileFilter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtAvailableProFileFilter.Location = New System.Drawing.Point(44, 7)
        Me.txtAvailableProFileFilter.Multiline = True
        Me.txtAvailableProFileFilter.Name = "txtAvailableProFileFilter"
        Me.txtAvailableProFileFilter.Size = New System.Drawing.Size(131, 16)
        Me.txtAvailableProFileFilter.TabIndex = 245
        Me.txtAvailableProFileFilter.Text = "Search"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(3, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Available Contacts"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pbClearAvailableProFile
        '
        Me.pbClearAvailableProFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbClearAvailableProFile.BackColor = System.Drawing.Color.White
        Me.pbClearAvailableProFile.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbClearAvailableProFile.Image = My.Resources.Resources.btn_clear
        Me.pbClearAvailableProFile.Location = New System.Drawing.Point(177, 7)
        Me.pbClearAvailableProFile.Name = "pbClearAvailableProFile"
        Me.pbClearAvailableProFile.Size = New System.Drawing.Size(14, 15)
        Me.pbClearAvailableProFile.TabIndex = 247
        Me.pbClearAvailableProFile.TabStop = False
        '
        'PictureBox8
        '
        Me.PictureBox8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox8.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox8.Image = My.Resources.Resources.search_boxright1
        Me.PictureBox8.Location = New System.Drawing.Point(182, 3)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(16, 22)
        Me.PictureBox8.TabIndex = 248
        Me.PictureBox8.TabStop = False
        '
        'PictureBox9
        '
        Me.PictureBox9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox9.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox9.BackgroundImage = My.Resources.Resources.search_boxbackground1
        Me.PictureBox9.Location = New System.Drawing.Point(44, 3)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(139, 22)
        Me.PictureBox9.TabIndex = 249
        Me.PictureBox9.TabStop = False
        '
        'PictureBox10
        '
        Me.PictureBox10.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox10.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox10.Image = My.Resources.Resources.search_button1
        Me.PictureBox10.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(43, 22)
        Me.PictureBox10.TabIndex = 246
        Me.PictureBox10.TabStop = False
        '
        'Panel5
        '
        Me.Panel5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel5.Controls.Add(Me.lblNumberSelectedProFIleFiles)
        Me.Panel5.Controls.Add(Me.lstSelectedProFile)
        Me.Panel5.Controls.Add(Me.txtSelectedProFileFilter)
        Me.Panel5.Controls.Add(Me.Label2)
        Me.Panel5.Controls.Add(Me.pbClearSelectedProFile)
        Me.Panel5.Controls.Add(Me.PictureBox12)
        Me.Panel5.Controls.Add(Me.PictureBox11)
        Me.Panel5.Controls.Add(Me.PictureBox14)
        Me.Panel5.Location = New System.Drawing.Point(313, 3)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(205, 277)
        Me.Panel5.TabIndex = 1
        '
        'lblNumberSelectedProFIleFiles
        '
        Me.lblNumberSelectedProFIleFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNumberSelectedProFIleFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumberSelectedProFIleFiles.ForeColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.lblNumberSelectedProFIleFiles.Location = New System.Drawing.Point(143, 33)
        Me.lblNumberSelectedProFIleFiles.Name = "lblNumberSelectedProFIleFiles"
        Me.lblNumberSelectedProFIleFiles.Size = New System.Drawing.Size(59, 13)
        Me.lblNumberSelectedProFIleFiles.TabIndex = 252
        Me.lblNumberSelectedProFIleFiles.Text = "0 Files"
        Me.lblNumberSelectedProFIleFiles.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lstSelectedProFile
        '
        Me.lstSelectedProFile.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstSelectedProFile.DataSource = Me.SelectedProFileBindingSource
        Me.lstSelectedProFile.DisplayMember = "Display"
        Me.lstSelectedProFile.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lstSelectedProFile.FormattingEnabled = True
        Me.lstSelectedProFile.Location = New System.Drawing.Point(3, 49)
        Me.lstSelectedProFile.Name = "lstSelectedProFile"
        Me.lstSelectedProFile.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstSelectedProFile.Size = New System.Drawing.Size(199, 225)
        Me.lstSelectedProFile.TabIndex = 251
        Me.lstSelectedProFile.ValueMember = "Value"
        '
        'SelectedProFileBindingSource
        '
        Me.SelectedProFileBindingSource.DataSource = GetType(GenericItem)
        '
        'txtSelectedProFileFilter
        '
        Me.txtSelectedProFileFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSelectedProFileFilter.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSelectedProFileFilter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSelectedProFileFilter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtSelectedProFileFilter.Location = New System.Drawing.Point(44, 7)
        Me.txtSelectedProFileFilter.Multiline = True
        Me.txtSelectedProFileFilter.Name = "txtSelectedProFileFilter"
        Me.txtSelectedProFileFilter.Size = New System.Drawing.Size(132, 16)
        Me.txtSelectedProFileFilter.TabIndex = 253
        Me.txtSelectedProFileFilter.Text = "Search"
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(3, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(134, 13)
        Me.Label2.TabIndex = 252
        Me.Label2.Text = "Selected Contacts"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pbClearSelectedProFile
        '
        Me.pbClearSelectedProFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbClearSelectedProFile.BackColor = System.Drawing.Color.White
        Me.pbClearSelectedProFile.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbClearSelectedProFile.Image = My.Resources.Resources.btn_clear
        Me.pbClearSelectedProFile.Location = New System.Drawing.Point(178, 7)
        Me.pbClearSelectedProFile.Name = "pbClearSelectedProFile"
        Me.pbClearSelectedProFile.Size = New System.Drawing.Size(14, 15)
        Me.pbClearSelectedProFile.TabIndex = 255
        Me.pbClearSelectedProFile.TabStop = False
        '
        'PictureBox12
        '
        Me.PictureBox12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox12.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox12.Image = My.Resources.Resources.search_boxright1
        Me.PictureBox12.Location = New System.Drawing.Point(183, 3)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(16, 22)
        Me.PictureBox12.TabIndex = 256
        Me.PictureBox12.TabStop = False
        '
        'PictureBox11
        '
        Me.PictureBox11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox11.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox11.BackgroundImage = My.Resources.Resources.search_boxbackground1
        Me.PictureBox11.Location = New System.Drawing.Point(44, 3)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(140, 22)
        Me.PictureBox11.TabIndex = 257
        Me.PictureBox11.TabStop = False
        '
        'PictureBox14
        '
        Me.PictureBox14.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox14.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox14.Image = My.Resources.Resources.search_button1
        Me.PictureBox14.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox14.Name = "PictureBox14"
        Me.PictureBox14.Size = New System.Drawing.Size(43, 22)
        Me.PictureBox14.TabIndex = 254
        Me.PictureBox14.TabStop = False
        '
        'Panel6
        '
        Me.Panel6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.Panel6.Controls.Add(Me.cmdRemoveProFile)
        Me.Panel6.Controls.Add(Me.cmdRemoveAllProFile)
        Me.Panel6.Controls.Add(Me.cmdAddProFile)
        Me.Panel6.Controls.Add(Me.cmdAddAllProFile)
        Me.Panel6.Location = New System.Drawing.Point(213, 3)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(94, 277)
        Me.Panel6.TabIndex = 0
        '
        'cmdRemoveProFile
        '
        Me.cmdRemoveProFile.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cmdRemoveProFile.Location = New System.Drawing.Point(10, 159)
        Me.cmdRemoveProFile.Name = "cmdRemoveProFile"
        Me.cmdRemoveProFile.Size = New System.Drawing.Size(75, 23)
        Me.cmdRemoveProFile.TabIndex = 260
        Me.cmdRemoveProFile.Text = "Remove"
        Me.cmdRemoveProFile.UseVisualStyleBackColor = True
        '
        'cmdRemoveAllProFile
        '
        Me.cmdRemoveAllProFile.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cmdRemoveAllProFile.Location = New System.Drawing.Point(10, 188)
        Me.cmdRemoveAllProFile.Name = "cmdRemoveAllProFile"
        Me.cmdRemoveAllProFile.Size = New System.Drawing.Size(75, 23)
        Me.cmdRemoveAllProFile.TabIndex = 261
        Me.cmdRemoveAllProFile.Text = "Remove All"
        Me.cmdRemoveAllProFile.UseVisualStyleBackColor = True
        '
        'cmdAddProFile
        '
        Me.cmdAddProFile.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cmdAddProFile.Location = New System.Drawing.Point(10, 54)
        Me.cmdAddProFile.Name = "cmdAddProFile"
        Me.cmdAddProFile.Size = New System.Drawing.Size(75, 23)
        Me.cmdAddProFile.TabIndex = 258
        Me.cmdAddProFile.Text = "Add"
        Me.cmdAddProFile.UseVisualStyleBackColor = True
        '
        'cmdAddAllProFile
        '
        Me.cmdAddAllProFile.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cmdAddAllProFile.Location = New System.Drawing.Point(10, 83)
        Me.cmdAddAllProFile.Name = "cmdAddAllProFile"
        Me.cmdAddAllProFile.Size = New System.Drawing.Size(75, 23)
        Me.cmdAddAllProFile.TabIndex = 259
        Me.cmdAddAllProFile.Text = "Add All"
        Me.cmdAddAllProFile.UseVisualStyleBackColor = True
        '
        'tpExport
        '
        Me.tpExport.Controls.Add(Me.cmdUpdateIntegration)
        Me.tpExport.Controls.Add(Me.cmdExport)
        Me.tpExport.Controls.Add(Me.grpOptions)
        Me.tpExport.Controls.Add(Me.TableLayoutPanel1)
        Me.tpExport.Location = New System.Drawing.Point(4, 22)
        Me.tpExport.Name = "tpExport"
        Me.tpExport.Padding = New System.Windows.Forms.Padding(3)
        Me.tpExport.Size = New System.Drawing.Size(533, 424)
        Me.tpExport.TabIndex = 1
        Me.tpExport.Text = "Export to ProFile"
        Me.tpExport.UseVisualStyleBackColor = True
        '
        'cmdUpdateIntegration
        '
        Me.cmdUpdateIntegration.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdUpdateIntegration.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cmdUpdateIntegration.Location = New System.Drawing.Point(271, 395)
        Me.cmdUpdateIntegration.Name = "cmdUpdateIntegration"
        Me.cmdUpdateIntegration.Size = New System.Drawing.Size(83, 23)
        Me.cmdUpdateIntegration.TabIndex = 270
        Me.cmdUpdateIntegration.Text = "Update"
        Me.cmdUpdateIntegration.UseVisualStyleBackColor = True
        '
        'cmdExport
        '
        Me.cmdExport.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdExport.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cmdExport.Location = New System.Drawing.Point(179, 395)
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.Size = New System.Drawing.Size(83, 23)
        Me.cmdExport.TabIndex = 269
        Me.cmdExport.Text = "Export"
        Me.cmdExport.UseVisualStyleBackColor = True
        '
        'cmdLink
        '
        Me.cmdLink.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cmdLink.Location = New System.Drawing.Point(410, 71)
        Me.cmdLink.Name = "cmdLink"
        Me.cmdLink.Size = New System.Drawing.Size(143, 23)
        Me.cmdLink.TabIndex = 269
        Me.cmdLink.Text = "Link Contacts"
        Me.cmdLink.UseVisualStyleBackColor = True
        '
        'IntegrationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.popup_bkgear_small
        Me.ClientSize = New System.Drawing.Size(565, 576)
        Me.Controls.Add(Me.cmdLink)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.lblIntegration)
        Me.Controls.Add(Me.cboIntegration)
        Me.Controls.Add(Me.lblTitle)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "IntegrationForm"
        Me.Text = "ProFile Integration"
        CType(Me.AvailableContactBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.YearBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbClearAvailable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SelectedContactBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbClearSelected, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.grpOptions.ResumeLayout(False)
        Me.grpOptions.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tpImport.ResumeLayout(False)
        Me.tpImport.PerformLayout()
        CType(Me.YearBindingSource2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TypeBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.AvailableProFileBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbClearAvailableProFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.SelectedProFileBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbClearSelectedProFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.tpExport.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdImport As System.Windows.Forms.Button
    Friend WithEvents lblAvailableContacts As System.Windows.Forms.Label
    Friend WithEvents AvailableContactBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents lstAvailableContacts As csctls.TextControls.MultiColumnListBox
    Friend WithEvents txtProFileFolder As System.Windows.Forms.TextBox
    Friend WithEvents cmdFindProFileFolder As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cboYear As System.Windows.Forms.ComboBox
    Friend WithEvents YearBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents lblYear As System.Windows.Forms.Label
    Friend WithEvents txtAvailableContactFilter As System.Windows.Forms.TextBox
    Friend WithEvents pbClearAvailable As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lstSelectedContacts As csctls.TextControls.MultiColumnListBox
    Friend WithEvents lblSelectedContacts As System.Windows.Forms.Label
    Friend WithEvents txtSelectedContactFilter As System.Windows.Forms.TextBox
    Friend WithEvents pbClearSelected As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdAddAll As System.Windows.Forms.Button
    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveAll As System.Windows.Forms.Button
    Friend WithEvents SelectedContactBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents grpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents cboIntegration As System.Windows.Forms.ComboBox
    Friend WithEvents lblIntegration As System.Windows.Forms.Label
    Friend WithEvents cmdUpdatePelriNor As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpImport As System.Windows.Forms.TabPage
    Friend WithEvents tpExport As System.Windows.Forms.TabPage
    Friend WithEvents cmdExport As System.Windows.Forms.Button
    Friend WithEvents cmdUpdateIntegration As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents txtAvailableProFileFilter As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pbClearAvailableProFile As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents txtSelectedProFileFilter As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pbClearSelectedProFile As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox14 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents cmdRemoveProFile As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveAllProFile As System.Windows.Forms.Button
    Friend WithEvents cmdAddProFile As System.Windows.Forms.Button
    Friend WithEvents cmdAddAllProFile As System.Windows.Forms.Button
    Friend WithEvents AvailableProFileBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents SelectedProFileBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents lstAvailableProFile As System.Windows.Forms.ListBox
    Friend WithEvents lstSelectedProFile As System.Windows.Forms.ListBox
    Friend WithEvents cmdGetAllProFileClients As System.Windows.Forms.Button
    Friend WithEvents txtExportFolder As System.Windows.Forms.TextBox
    Friend WithEvents cmdExportFolder As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdGetImportedProFileClients As System.Windows.Forms.Button
    Friend WithEvents cmdGetNewProFileClients As System.Windows.Forms.Button
    Friend WithEvents cmdLink As System.Windows.Forms.Button
    Friend WithEvents chkUseOperatingName As System.Windows.Forms.CheckBox
    Friend WithEvents lblNumberAvailablePelriNorFiles As System.Windows.Forms.Label
    Friend WithEvents lblNumberSelectedPelriNorFiles As System.Windows.Forms.Label
    Friend WithEvents lblNumberAvailableProFileFiles As System.Windows.Forms.Label
    Friend WithEvents lblNumberSelectedProFIleFiles As System.Windows.Forms.Label
    Friend WithEvents chkShowNonSyncdPelriNor As System.Windows.Forms.CheckBox
    Friend WithEvents cboReturnType As System.Windows.Forms.ComboBox
    Friend WithEvents cboProFileType As System.Windows.Forms.ComboBox
    Friend WithEvents lblFileType As System.Windows.Forms.Label
    Friend WithEvents lblFileYear As System.Windows.Forms.Label
    Friend WithEvents TypeBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents cboProFileYear As System.Windows.Forms.ComboBox
    Friend WithEvents YearBindingSource2 As System.Windows.Forms.BindingSource
End Class
