<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LinkContacts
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LinkContacts))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkShowNonSyncdIntegration = New System.Windows.Forms.CheckBox()
        Me.txtIntegrationFilter = New System.Windows.Forms.TextBox()
        Me.lblIntegrationContacts = New System.Windows.Forms.Label()
        Me.pbClearIntegration = New System.Windows.Forms.PictureBox()
        Me.lstIntegrationContacts = New System.Windows.Forms.ListBox()
        Me.IntegrationContactBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cmdAutoLink = New System.Windows.Forms.Button()
        Me.cmdLink = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.chkShowNonSyncdPelriNor = New System.Windows.Forms.CheckBox()
        Me.txtPelriNorFilter = New System.Windows.Forms.TextBox()
        Me.lblPelriNorContacts = New System.Windows.Forms.Label()
        Me.pbClearPelriNor = New System.Windows.Forms.PictureBox()
        Me.lstPelriNorContacts = New System.Windows.Forms.ListBox()
        Me.PelriNorContactBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdGetAllProFileClients = New System.Windows.Forms.Button()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.cboTaxTypes = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.pbClearIntegration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IntegrationContactBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.pbClearPelriNor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PelriNorContactBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel3, 0, 0)
        Me.TableLayoutPanel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 143)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(560, 347)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.chkShowNonSyncdIntegration)
        Me.Panel1.Controls.Add(Me.txtIntegrationFilter)
        Me.Panel1.Controls.Add(Me.lblIntegrationContacts)
        Me.Panel1.Controls.Add(Me.pbClearIntegration)
        Me.Panel1.Controls.Add(Me.lstIntegrationContacts)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.PictureBox3)
        Me.Panel1.Controls.Add(Me.PictureBox4)
        Me.Panel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.Panel1.Location = New System.Drawing.Point(358, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(199, 341)
        Me.Panel1.TabIndex = 0
        '
        'chkShowNonSyncdIntegration
        '
        Me.chkShowNonSyncdIntegration.AutoSize = True
        Me.chkShowNonSyncdIntegration.Location = New System.Drawing.Point(6, 319)
        Me.chkShowNonSyncdIntegration.Name = "chkShowNonSyncdIntegration"
        Me.chkShowNonSyncdIntegration.Size = New System.Drawing.Size(173, 17)
        Me.chkShowNonSyncdIntegration.TabIndex = 260
        Me.chkShowNonSyncdIntegration.Text = "Show only non-sync'd contacts"
        Me.chkShowNonSyncdIntegration.UseVisualStyleBackColor = True
        '
        'txtIntegrationFilter
        '
        Me.txtIntegrationFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIntegrationFilter.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtIntegrationFilter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIntegrationFilter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtIntegrationFilter.Location = New System.Drawing.Point(44, 7)
        Me.txtIntegrationFilter.Multiline = True
        Me.txtIntegrationFilter.Name = "txtIntegrationFilter"
        Me.txtIntegrationFilter.Size = New System.Drawing.Size(130, 16)
        Me.txtIntegrationFilter.TabIndex = 255
        Me.txtIntegrationFilter.Text = "Search"
        '
        'lblIntegrationContacts
        '
        Me.lblIntegrationContacts.AutoSize = True
        Me.lblIntegrationContacts.BackColor = System.Drawing.Color.Transparent
        Me.lblIntegrationContacts.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblIntegrationContacts.Location = New System.Drawing.Point(3, 45)
        Me.lblIntegrationContacts.Name = "lblIntegrationContacts"
        Me.lblIntegrationContacts.Size = New System.Drawing.Size(102, 13)
        Me.lblIntegrationContacts.TabIndex = 3
        Me.lblIntegrationContacts.Text = "Integration Contacts"
        '
        'pbClearIntegration
        '
        Me.pbClearIntegration.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbClearIntegration.BackColor = System.Drawing.Color.White
        Me.pbClearIntegration.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbClearIntegration.Image = My.Resources.Resources.btn_clear
        Me.pbClearIntegration.Location = New System.Drawing.Point(175, 7)
        Me.pbClearIntegration.Name = "pbClearIntegration"
        Me.pbClearIntegration.Size = New System.Drawing.Size(14, 15)
        Me.pbClearIntegration.TabIndex = 257
        Me.pbClearIntegration.TabStop = False
        '
        'lstIntegrationContacts
        '
        Me.lstIntegrationContacts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstIntegrationContacts.DataSource = Me.IntegrationContactBindingSource
        Me.lstIntegrationContacts.DisplayMember = "Display"
        Me.lstIntegrationContacts.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lstIntegrationContacts.FormattingEnabled = True
        Me.lstIntegrationContacts.Location = New System.Drawing.Point(3, 61)
        Me.lstIntegrationContacts.Name = "lstIntegrationContacts"
        Me.lstIntegrationContacts.Size = New System.Drawing.Size(193, 251)
        Me.lstIntegrationContacts.TabIndex = 0
        Me.lstIntegrationContacts.ValueMember = "Value"
        '
        'IntegrationContactBindingSource
        '
        Me.IntegrationContactBindingSource.DataSource = GetType(GenericItem)
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Image = My.Resources.Resources.search_boxright1
        Me.PictureBox2.Location = New System.Drawing.Point(180, 3)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 22)
        Me.PictureBox2.TabIndex = 258
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox3.BackgroundImage = My.Resources.Resources.search_boxbackground1
        Me.PictureBox3.Location = New System.Drawing.Point(43, 3)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(146, 22)
        Me.PictureBox3.TabIndex = 259
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox4.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox4.Image = My.Resources.Resources.search_button1
        Me.PictureBox4.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(43, 22)
        Me.PictureBox4.TabIndex = 256
        Me.PictureBox4.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.cmdAutoLink)
        Me.Panel2.Controls.Add(Me.cmdLink)
        Me.Panel2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.Panel2.Location = New System.Drawing.Point(208, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(144, 341)
        Me.Panel2.TabIndex = 1
        '
        'cmdAutoLink
        '
        Me.cmdAutoLink.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAutoLink.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cmdAutoLink.Location = New System.Drawing.Point(10, 180)
        Me.cmdAutoLink.Name = "cmdAutoLink"
        Me.cmdAutoLink.Size = New System.Drawing.Size(125, 23)
        Me.cmdAutoLink.TabIndex = 1
        Me.cmdAutoLink.Text = "AttemptAuto Link"
        Me.cmdAutoLink.UseVisualStyleBackColor = True
        '
        'cmdLink
        '
        Me.cmdLink.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLink.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cmdLink.Location = New System.Drawing.Point(10, 138)
        Me.cmdLink.Name = "cmdLink"
        Me.cmdLink.Size = New System.Drawing.Size(125, 23)
        Me.cmdLink.TabIndex = 0
        Me.cmdLink.Text = "Link"
        Me.cmdLink.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.Controls.Add(Me.chkShowNonSyncdPelriNor)
        Me.Panel3.Controls.Add(Me.txtPelriNorFilter)
        Me.Panel3.Controls.Add(Me.lblPelriNorContacts)
        Me.Panel3.Controls.Add(Me.pbClearPelriNor)
        Me.Panel3.Controls.Add(Me.lstPelriNorContacts)
        Me.Panel3.Controls.Add(Me.PictureBox8)
        Me.Panel3.Controls.Add(Me.PictureBox9)
        Me.Panel3.Controls.Add(Me.PictureBox10)
        Me.Panel3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.Panel3.Location = New System.Drawing.Point(3, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(199, 341)
        Me.Panel3.TabIndex = 2
        '
        'chkShowNonSyncdPelriNor
        '
        Me.chkShowNonSyncdPelriNor.AutoSize = True
        Me.chkShowNonSyncdPelriNor.Location = New System.Drawing.Point(6, 319)
        Me.chkShowNonSyncdPelriNor.Name = "chkShowNonSyncdPelriNor"
        Me.chkShowNonSyncdPelriNor.Size = New System.Drawing.Size(173, 17)
        Me.chkShowNonSyncdPelriNor.TabIndex = 261
        Me.chkShowNonSyncdPelriNor.Text = "Show only non-sync'd contacts"
        Me.chkShowNonSyncdPelriNor.UseVisualStyleBackColor = True
        '
        'txtPelriNorFilter
        '
        Me.txtPelriNorFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPelriNorFilter.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPelriNorFilter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPelriNorFilter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtPelriNorFilter.Location = New System.Drawing.Point(44, 7)
        Me.txtPelriNorFilter.Multiline = True
        Me.txtPelriNorFilter.Name = "txtPelriNorFilter"
        Me.txtPelriNorFilter.Size = New System.Drawing.Size(130, 16)
        Me.txtPelriNorFilter.TabIndex = 250
        Me.txtPelriNorFilter.Text = "Search"
        '
        'lblPelriNorContacts
        '
        Me.lblPelriNorContacts.AutoSize = True
        Me.lblPelriNorContacts.BackColor = System.Drawing.Color.Transparent
        Me.lblPelriNorContacts.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblPelriNorContacts.Location = New System.Drawing.Point(3, 45)
        Me.lblPelriNorContacts.Name = "lblPelriNorContacts"
        Me.lblPelriNorContacts.Size = New System.Drawing.Size(109, 13)
        Me.lblPelriNorContacts.TabIndex = 2
        Me.lblPelriNorContacts.Text = "PelriNor Contacts"
        '
        'pbClearPelriNor
        '
        Me.pbClearPelriNor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbClearPelriNor.BackColor = System.Drawing.Color.White
        Me.pbClearPelriNor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbClearPelriNor.Image = My.Resources.Resources.btn_clear
        Me.pbClearPelriNor.Location = New System.Drawing.Point(175, 7)
        Me.pbClearPelriNor.Name = "pbClearPelriNor"
        Me.pbClearPelriNor.Size = New System.Drawing.Size(14, 15)
        Me.pbClearPelriNor.TabIndex = 252
        Me.pbClearPelriNor.TabStop = False
        '
        'lstPelriNorContacts
        '
        Me.lstPelriNorContacts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstPelriNorContacts.DataSource = Me.PelriNorContactBindingSource
        Me.lstPelriNorContacts.DisplayMember = "Name"
        Me.lstPelriNorContacts.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lstPelriNorContacts.FormattingEnabled = True
        Me.lstPelriNorContacts.Location = New System.Drawing.Point(3, 61)
        Me.lstPelriNorContacts.Name = "lstPelriNorContacts"
        Me.lstPelriNorContacts.Size = New System.Drawing.Size(193, 251)
        Me.lstPelriNorContacts.TabIndex = 1
        Me.lstPelriNorContacts.ValueMember = "ContactID"
        '
        'PelriNorContactBindingSource
        '
        Me.PelriNorContactBindingSource.DataSource = GetType(LinqLayer.ContactNameManager)
        '
        'PictureBox8
        '
        Me.PictureBox8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox8.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox8.Image = My.Resources.Resources.search_boxright1
        Me.PictureBox8.Location = New System.Drawing.Point(180, 3)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(16, 22)
        Me.PictureBox8.TabIndex = 253
        Me.PictureBox8.TabStop = False
        '
        'PictureBox9
        '
        Me.PictureBox9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox9.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox9.BackgroundImage = My.Resources.Resources.search_boxbackground1
        Me.PictureBox9.Location = New System.Drawing.Point(43, 3)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(146, 22)
        Me.PictureBox9.TabIndex = 254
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
        Me.PictureBox10.TabIndex = 251
        Me.PictureBox10.TabStop = False
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(246, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 13)
        Me.Label4.TabIndex = 271
        Me.Label4.Text = "ProFile data folder"
        '
        'cmdGetAllProFileClients
        '
        Me.cmdGetAllProFileClients.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdGetAllProFileClients.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cmdGetAllProFileClients.Location = New System.Drawing.Point(234, 114)
        Me.cmdGetAllProFileClients.Name = "cmdGetAllProFileClients"
        Me.cmdGetAllProFileClients.Size = New System.Drawing.Size(116, 23)
        Me.cmdGetAllProFileClients.TabIndex = 272
        Me.cmdGetAllProFileClients.Text = "Get All ProFile Clients"
        Me.cmdGetAllProFileClients.UseVisualStyleBackColor = True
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
        Me.lblTitle.Size = New System.Drawing.Size(560, 23)
        Me.lblTitle.TabIndex = 273
        Me.lblTitle.Text = "Link Contacts"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboTaxTypes
        '
        Me.cboTaxTypes.FormattingEnabled = True
        Me.cboTaxTypes.Items.AddRange(New Object() {"T1", "T2", "T3", "FX"})
        Me.cboTaxTypes.Location = New System.Drawing.Point(234, 88)
        Me.cboTaxTypes.Name = "cboTaxTypes"
        Me.cboTaxTypes.Size = New System.Drawing.Size(116, 21)
        Me.cboTaxTypes.TabIndex = 274
        '
        'LinkContacts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.popup_bkgear_small
        Me.ClientSize = New System.Drawing.Size(584, 502)
        Me.Controls.Add(Me.cboTaxTypes)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.cmdGetAllProFileClients)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "LinkContacts"
        Me.Text = "LinkContacts"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pbClearIntegration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IntegrationContactBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.pbClearPelriNor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PelriNorContactBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblIntegrationContacts As System.Windows.Forms.Label
    Friend WithEvents lstIntegrationContacts As System.Windows.Forms.ListBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmdAutoLink As System.Windows.Forms.Button
    Friend WithEvents cmdLink As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblPelriNorContacts As System.Windows.Forms.Label
    Friend WithEvents lstPelriNorContacts As System.Windows.Forms.ListBox
    Friend WithEvents PelriNorContactBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents IntegrationContactBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents txtIntegrationFilter As System.Windows.Forms.TextBox
    Friend WithEvents pbClearIntegration As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents txtPelriNorFilter As System.Windows.Forms.TextBox
    Friend WithEvents pbClearPelriNor As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdGetAllProFileClients As System.Windows.Forms.Button
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents chkShowNonSyncdIntegration As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowNonSyncdPelriNor As System.Windows.Forms.CheckBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cboTaxTypes As System.Windows.Forms.ComboBox
End Class
