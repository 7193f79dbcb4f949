' Drives a two-way sync screen between local contact records and tax client files found on disk.
' The user moves contacts or scanned files between paired available and selected lists; each list
' is shown through a binding source and narrowed by a placeholder-style filter box. Export and
' update send the selected contacts through pfInterop.ProFileFieldCode, while import and update
' read the selected files back through pfInterop.PelriNorField. A folder-tree scan fills the file
' list, driven by mode flags and counters in form fields and by shared static lists and error
' fields on the interop classes. Export folder settings per return type are saved to the cached
' company object whenever the year or folder changes, except while changingTypes marks a
' programmatic refresh.
Imports System.IO
Imports LinqLayer


Public Class IntegrationForm

#Region "Objects"
    'objects
    Private availableContactList As List(Of ContactName)
    ''' <summary>
    ''' selectedContactList and availableContactList are the master lists behind the contact list
    ''' boxes. The binding sources usually hold sorted or filtered copies of them, so removing items
    ''' here does not disturb the collection a list box is showing.
    ''' </summary>
    Private selectedContactList As List(Of ContactName)
    ''' <summary>
    ''' Results of the last filter pass. They are the data source only while a filter box holds real
    ''' text; RefreshContactList replaces them with the full sorted lists again.
    ''' </summary>
    Private availableFilteredList As List(Of ContactName)
    Private selectedFilteredList As List(Of ContactName)

    ''' <summary>
    ''' Each scanned file item pairs the company name (Display) with the full file path (Value), and
    ''' ProFileToPelriNor passes that Value to the importer.
    ''' </summary>
    Private availableProFileList As New List(Of GenericItem(Of String))
    Private selectedProFileList As New List(Of GenericItem(Of String))
    ''' <summary>
    ''' Company names kept index for index with availableProFileList while GetFiles fills it, so
    ''' IndexOf on a name gives the position of that name's file item when a duplicate has to be
    ''' removed.
    ''' </summary>
    Private availableProFileListName As New List(Of String)
    Private availableFilteredProFileList As List(Of GenericItem(Of String))
    Private selectedFilteredProFileList As List(Of GenericItem(Of String))
    ''' <summary>
    ''' Cached company object, used at load to read stored path records and in SaveFolders to write
    ''' export folder settings.
    ''' </summary>
    Private mc As MyCompany

    'lists
    Private folders As New List(Of String)

    ''' <summary>
    ''' Scan mode flags. Each Get button sets exactly one of allClients, newClients and
    ''' importedClients before calling GetClients, and GetFiles reads newClients and importedClients
    ''' to decide which files to keep.
    ''' </summary>
    Private allClients As Boolean = False
    ''' <summary>
    ''' True while UpdateExportFolderText writes the year and folder controls, so their change
    ''' handlers do not save those same values straight back.
    ''' </summary>
    Private changingTypes As Boolean = False
    Private newClients As Boolean = False
    Private importedClients As Boolean = False
    ''' <summary>
    ''' Makes the first GetProFileClients call read the chosen root folder's own files once;
    ''' recursive calls find it set and only handle subfolders.
    ''' </summary>
    Private gotMainFiles As Boolean = False
    ''' <summary>
    ''' Lets the first GetProFileClients call count files in the whole tree for the progress bar. It
    ''' is set during that call and cleared again by each Get button once the scan has finished.
    ''' </summary>
    Private gotCount As Boolean = False
    ''' <summary>
    ''' clientCount counts files added to the available list. totalCount counts files processed so
    ''' far and fileCount is the expected total; they are the progress position and maximum.
    ''' </summary>
    Private clientCount As Integer = 0
    Private totalCount As Integer = 0
    Private fileCount As Integer = 0

    'color objects
    Private ReadOnly INACTIVE As Color = Color.DarkGray
    ''' <summary>
    ''' Filter boxes use ForeColor as state. INACTIVE means the box shows the Search placeholder and
    ''' its text must not be used as a filter; ACTIVE means the text is real input.
    ''' </summary>
    Private ReadOnly ACTIVE As Color = Color.FromArgb(71, 71, 71)

#End Region

#Region "Form Events"
    ''' <summary>
    ''' Refuses to open without the licence flag or the user right: it closes the form and leaves
    ''' before any list is loaded. Otherwise it wires the filter handlers, fills the year and type
    ''' combos, loads all company contacts and preselects scan settings from the first stored path
    ''' record.
    ''' </summary>
    Private Sub ProFileIntegration_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'check that user is licensed to use integrations
        Using lic = New LicenseBase
            If lic.add7 = False Then
                MsgBox("You are not licensed for use of the ProFile Sync Utility." _
                       + vbCrLf + vbCrLf + _
                       "Please contact PelriNor Sales at (555) 010-0199 to purchase or email us at sales@vendor.example", MsgBoxStyle.Critical, "ProFile Sync")
                Me.Close()
                ' Close does not end this method, so Exit Sub is what keeps the setup below from
                ' running on a form that is closing.
                Exit Sub
            End If
        End Using

        'check that user has the rights to use integrations
        If DataStoreRepository.GetEmployeeRights("ProFileUse") = False Then
            MsgBox("You don't have the necessary user rights to perform this operation.", MsgBoxStyle.Information)
            Me.Close()
            Exit Sub
        End If

        'update display forms
        AddHandler txtAvailableContactFilter.TextChanged, AddressOf txtAvailableContactFilter_TextChanged
        ' The filter TextChanged handlers are attached here rather than with Handles, so the
        ' SilentlySet helpers can detach and reattach them while writing placeholder text.
        AddHandler txtSelectedContactFilter.TextChanged, AddressOf txtSelectedContactFilter_TextChanged
        AddHandler txtAvailableProFileFilter.TextChanged, AddressOf txtAvailableProFileFilter_TextChanged
        AddHandler txtSelectedProFileFilter.TextChanged, AddressOf txtSelectedProFileFilter_TextChanged
        mc = MyCompany.Cache
        ' Every contact of the current company starts out available and none start out selected.
        availableContactList = New ContactNameManager(True, Utility.CompanyID)
        selectedContactList = New List(Of ContactName)


        ' Year choices run from 1997 through the current year; the same range is built again below
        ' for the scan year combo.
        Dim floor As Integer = 1997
        Dim ceiling As Integer = Date.Now.Year

        Dim yearList As New List(Of GenericItem)

        For i As Integer = floor To ceiling
            yearList.Add(New GenericItem(i.ToString(), i))
        Next

        YearBindingSource.DataSource = yearList
        ' No export year is preselected here; UpdateExportFolderText sets it once a return type is
        ' chosen at the end of Load.
        cboYear.SelectedIndex = -1

        cboIntegration.SelectedIndex = 0

        Dim floor2 As Integer = 1997
        Dim ceiling2 As Integer = Date.Now.Year

        Dim yearList2 As New List(Of GenericItem)

        For i As Integer = floor2 To ceiling2
            yearList2.Add(New GenericItem(i.ToString(), i))
        Next

        YearBindingSource2.DataSource = yearList2
        cboProFileYear.SelectedIndex = -1

        Dim pfTypeList As New List(Of GenericItem(Of String))
        ' Each tax type maps to the single character that GetFiles and GetFileCount compare with
        ' the last character of a three-character file extension. For example, T1 has value T, so
        ' a file named a.abt matches it and a.abr does not.
        pfTypeList.Add(New GenericItem(Of String)("T1", "T"))
        pfTypeList.Add(New GenericItem(Of String)("T2", "2"))
        pfTypeList.Add(New GenericItem(Of String)("T3", "R"))
        pfTypeList.Add(New GenericItem(Of String)("FX", "X"))

        TypeBindingSource.DataSource = pfTypeList
        cboProFileType.SelectedIndex = -1

        ' Starting in the INACTIVE color marks each filter as showing its placeholder, so the
        ' first Enter clears it and the filter methods ignore its text.
        txtAvailableContactFilter.ForeColor = INACTIVE
        txtAvailableProFileFilter.ForeColor = INACTIVE
        txtSelectedContactFilter.ForeColor = INACTIVE
        txtSelectedProFileFilter.ForeColor = INACTIVE

        ' Binds both contact lists before any filtering happens.
        RefreshContactList()

        'set folder filters
        Using Lapf = New LinqLayer.ProFileFilePathManager(mc.MyCompany1.CompanyID)
            ' Preselects scan year, type and folder from the first stored path record, so at least
            ' one such record is expected to exist.
            cboProFileYear.SelectedValue = Lapf.Item(0).Year
            cboProFileType.SelectedValue = Lapf.Item(0).ProFileTaxType
            txtProFileFolder.Text = Lapf.Item(0).FileLocation
        End Using

        'select the first return type
        If cboReturnType.Items.Count > 0 Then
            ' Setting the index raises SelectedIndexChanged, which loads the stored year and
            ' export folder for that return type.
            cboReturnType.SelectedIndex = 0
        End If
    End Sub

#Region "Available Contacts"
    Private Sub pbClearAvailable_Click(sender As Object, e As EventArgs) Handles pbClearAvailable.Click
        ' Clearing the text raises TextChanged, which rebinds the full list and restores the
        ' Search placeholder when the box lacks focus.
        txtAvailableContactFilter.Text = ""
    End Sub
#End Region

#Region "Selected Contacts"
    Private Sub pbClearSelected_Click(sender As Object, e As EventArgs) Handles pbClearSelected.Click
        txtSelectedContactFilter.Text = ""
    End Sub
#End Region

#Region "Available ProFile"
    Private Sub pbClearAvailableProFile_Click(sender As Object, e As EventArgs) Handles pbClearAvailableProFile.Click
        txtAvailableProFileFilter.Text = ""
    End Sub
#End Region

#Region "Selected ProFile"
    Private Sub pbClearSelectedProFile_Click(sender As Object, e As EventArgs) Handles pbClearSelectedProFile.Click
        txtSelectedProFileFilter.Text = ""
    End Sub
#End Region

#Region "Year"
    Private Sub cboYear_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboYear.SelectedIndexChanged
        ' Saves only when a folder is already entered and the change came from the user rather
        ' than from UpdateExportFolderText.
        If txtExportFolder.Text <> "" And Not changingTypes Then
            SaveFolders()
        End If
    End Sub

    ''' <summary>
    ''' Loads the stored year and folder for the chosen return type; changingTypes is set during
    ''' that load so nothing is written back.
    ''' </summary>
    Private Sub cboReturnType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboReturnType.SelectedIndexChanged
        'don't save it again
        UpdateExportFolderText()
    End Sub

    Private Sub txtExportFolder_TextChanged(sender As Object, e As EventArgs) Handles txtExportFolder.TextChanged
        ' Every edit of the folder text, each keystroke included, writes the setting through
        ' SaveFolders.
        If Not changingTypes Then
            SaveFolders()
        End If
    End Sub

    Private Sub cboYear_TextChanged(sender As Object, e As EventArgs) Handles cboYear.TextChanged
        ' An emptied year box becomes no selection. That raises SelectedIndexChanged, which saves
        ' the cleared year when a folder is set.
        If cboYear.Text = "" Then cboYear.SelectedIndex = -1
    End Sub
#End Region

#Region "Show Non-Synchronized PelriNor"
    Private Sub chkShowNonSyncdPelriNor_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowNonSyncdPelriNor.CheckedChanged
        ' When checked, the available list is rebuilt from only the contacts whose ProFileID is
        ' empty; when unchecked, all company contacts come back. The selected list is left as it
        ' is in both cases.
        If chkShowNonSyncdPelriNor.Checked = True Then
            'get the contacts that are not synchronized with PelriNor
            Dim tempIDs As New List(Of Integer)
            ' Full contacts are loaded to test ProFileID, and ContactNameManager is then built
            ' from the matching IDs.
            For Each c As Contact In New ContactManager(True, Utility.CompanyID).Where(Function(o) o.ProFileID = "")
                tempIDs.Add(c.ContactID)
            Next
            availableContactList = New LinqLayer.ContactNameManager(tempIDs)
            RefreshContactList()

        Else
            availableContactList = New LinqLayer.ContactNameManager(True, Utility.CompanyID)
            RefreshContactList()
        End If
    End Sub
#End Region

#Region "Export/Update to ProFile and ProFile to PelriNor"

    Private Sub cmdExportToProFile_Click(sender As Object, e As EventArgs) Handles cmdExport.Click
        ' False means no contact was sent successfully. The interop class keeps the last error in
        ' shared fields, and when the message is empty a generic notice is shown instead.
        If PelriNorToProFile(False) Then
            MsgBox("Export Completed Successfully!", MsgBoxStyle.OkOnly, "ProFile Integration")
        Else
            If pfInterop.ProFileFieldCode.errorMessage = "" Then
                MsgBox("Error Exporting to ProFile", MsgBoxStyle.OkOnly, "ProFile Integration")
            Else
                MsgBox("Error Exporting to ProFile:" + vbCrLf + vbCrLf + pfInterop.ProFileFieldCode.errorCompanyName + pfInterop.ProFileFieldCode.errorMessage, MsgBoxStyle.OkOnly, "ProFile Integration")
            End If
        End If

    End Sub

    Private Sub cmdUpdateIntegration_Click(sender As Object, e As EventArgs) Handles cmdUpdateIntegration.Click
        If PelriNorToProFile(True) Then
            MsgBox("Update Completed Successfully!", MsgBoxStyle.OkOnly, "ProFile Integration")
        Else
            If pfInterop.ProFileFieldCode.errorMessage = "" Then
                MsgBox("Error Updating ProFile", MsgBoxStyle.OkOnly, "ProFile Integration")
            Else
                MsgBox("Error Updating ProFile:" + vbCrLf + vbCrLf + pfInterop.ProFileFieldCode.errorCompanyName + pfInterop.ProFileFieldCode.errorMessage, MsgBoxStyle.OkOnly, "ProFile Integration")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Import passes update as False, and the operating-name checkbox is read at click time.
    ''' </summary>
    Private Sub cmdImportToPelriNor_Click(sender As Object, e As EventArgs) Handles cmdImport.Click
        'only GET data from ProFile if clicking the import button
        If ProFileToPelriNor(False, chkUseOperatingName.Checked) Then
            MsgBox("Import Completed Successfully!", MsgBoxStyle.OkOnly, "ProFile Integration")
        Else
            If pfInterop.PelriNorField.errorMessage = "" Then
                MsgBox("Error Importing PelriNor", MsgBoxStyle.OkOnly, "ProFile Integration")
            Else
                MsgBox("Error Importing to PelriNor:" + vbCrLf + vbCrLf + pfInterop.PelriNorField.errorCompanyName + pfInterop.PelriNorField.errorMessage, MsgBoxStyle.OkOnly, "ProFile Integration")
            End If
        End If

    End Sub

    Private Sub cmdUpdatePelriNor_Click(sender As Object, e As EventArgs) Handles cmdUpdatePelriNor.Click
        If ProFileToPelriNor(True, chkUseOperatingName.Checked) Then
            MsgBox("Update Completed Successfully!", MsgBoxStyle.OkOnly, "ProFile Integration")
        Else
            If pfInterop.PelriNorField.errorMessage = "" Then
                MsgBox("Error Updating PelriNor", MsgBoxStyle.OkOnly, "ProFile Integration")
            Else
                MsgBox("Error Updating PelriNor:" + vbCrLf + vbCrLf + pfInterop.PelriNorField.errorCompanyName + pfInterop.PelriNorField.errorMessage, MsgBoxStyle.OkOnly, "ProFile Integration")
            End If
        End If

    End Sub
#End Region

#Region "Folder Find (...) Buttons"

    Private Sub cmdFindProFileFolder_Click(sender As Object, e As EventArgs) Handles cmdFindProFileFolder.Click
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtProFileFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub cmdExportFolder_Click(sender As Object, e As EventArgs) Handles cmdExportFolder.Click
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Choosing an export folder changes txtExportFolder, which saves it for the current
            ' return type and year.
            txtExportFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

#End Region

#Region "Add/Remove Client Buttons"
    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        ' The list box is bound to a sorted or filtered copy, so removing from the master list
        ' inside this loop leaves the enumerated collection unchanged.
        For Each c As ContactName In lstAvailableContacts.SelectedItems
            availableContactList.Remove(c)
            selectedContactList.Add(c)
        Next
        RefreshContactList()
    End Sub

    Private Sub cmdAddAll_Click(sender As Object, e As EventArgs) Handles cmdAddAll.Click
        ' Moves every item currently shown, so with a filter active only the matching contacts
        ' move.
        For Each c As ContactName In lstAvailableContacts.Items
            availableContactList.Remove(c)
            selectedContactList.Add(c)
        Next
        RefreshContactList()
    End Sub

    Private Sub cmdRemove_Click(sender As Object, e As EventArgs) Handles cmdRemove.Click
        For Each c As ContactName In lstSelectedContacts.SelectedItems
            selectedContactList.Remove(c)
            availableContactList.Add(c)
        Next
        RefreshContactList()
    End Sub

    Private Sub cmdRemoveAll_Click(sender As Object, e As EventArgs) Handles cmdRemoveAll.Click
        For Each c As ContactName In lstSelectedContacts.Items
            selectedContactList.Remove(c)
            availableContactList.Add(c)
        Next
        RefreshContactList()
    End Sub
#End Region

#Region "Add/Remove ProFile Buttons"
    Private Sub cmdAddProFile_Click(sender As Object, e As EventArgs) Handles cmdAddProFile.Click
        ' SelectedItems yields the same item objects that the master list holds, so each can be
        ' removed from it directly.
        For Each p In lstAvailableProFile.SelectedItems
            availableProFileList.Remove(p)
            selectedProFileList.Add(p)
        Next
        RefreshProFileList()
    End Sub

    Private Sub cmdAddAllProFile_Click(sender As Object, e As EventArgs) Handles cmdAddAllProFile.Click
        ' Only the items currently shown move, so an active filter limits Add All to the matching
        ' files.
        For Each p In lstAvailableProFile.Items
            availableProFileList.Remove(p)
            selectedProFileList.Add(p)
        Next
        RefreshProFileList()
    End Sub

    Private Sub cmdRemoveProFile_Click(sender As Object, e As EventArgs) Handles cmdRemoveProFile.Click
        For Each p In lstSelectedProFile.SelectedItems
            availableProFileList.Add(p)
            selectedProFileList.Remove(p)
        Next
        RefreshProFileList()
    End Sub

    Private Sub cmdRemoveAllProFile_Click(sender As Object, e As EventArgs) Handles cmdRemoveAllProFile.Click
        For Each p In lstSelectedProFile.Items
            availableProFileList.Add(p)
            selectedProFileList.Remove(p)
        Next
        RefreshProFileList()
    End Sub
#End Region

#Region "Get ProFile Clients"
    ''' <summary>
    ''' Each Get button picks one scan mode, gives the interop class a fresh skip list and clears
    ''' its password flag, and resets gotMainFiles so the root folder's files are read. gotCount is
    ''' cleared after the scan so the next scan recounts.
    ''' </summary>
    Private Sub cmdGetProFileClients_Click(sender As Object, e As EventArgs) Handles cmdGetAllProFileClients.Click
        allClients = True
        newClients = False
        importedClients = False
        gotMainFiles = False
        pfInterop.ProFileFieldCode.skipPasswords = False
        pfInterop.ProFileFieldCode.filesSkipped = New List(Of String)
        GetClients()
        gotCount = False

    End Sub

    Private Sub cmdGetNewProFileClients_Click(sender As Object, e As EventArgs) Handles cmdGetNewProFileClients.Click
        allClients = False
        newClients = True
        importedClients = False
        gotMainFiles = False
        pfInterop.ProFileFieldCode.skipPasswords = False
        pfInterop.ProFileFieldCode.filesSkipped = New List(Of String)
        GetClients()
        gotCount = False
    End Sub

    Private Sub cmdGetImportedProFileClients_Click(sender As Object, e As EventArgs) Handles cmdGetImportedProFileClients.Click
        allClients = False
        newClients = False
        importedClients = True
        gotMainFiles = False
        pfInterop.ProFileFieldCode.skipPasswords = False
        pfInterop.ProFileFieldCode.filesSkipped = New List(Of String)
        GetClients()
        gotCount = False
    End Sub
#End Region

    Private Sub cmdLink_Click(sender As Object, e As EventArgs) Handles cmdLink.Click
        Dim showForm As New LinkContacts
        ' Opens the linking dialog modally and disposes it once it closes.
        showForm.ShowDialog()
        showForm.Dispose()
    End Sub

#End Region

#Region "User Events"
#Region "Available Contact Filter"
    Private Sub txtAvailableContactFilter_Enter(sender As Object, e As EventArgs) Handles txtAvailableContactFilter.Enter
        ' A box in the INACTIVE color is showing the placeholder, so entering it clears the text
        ' without running the filter and switches the box to ACTIVE.
        If txtAvailableContactFilter.ForeColor = INACTIVE Then
            SilentlySetAvailableFilterText("")
        End If
    End Sub

    Private Sub txtAvailableContactFilter_GotFocus(sender As Object, e As EventArgs) Handles txtAvailableContactFilter.GotFocus
        ' The clear button is shown and usable only while the filter box has focus.
        pbClearAvailable.Enabled = True
        pbClearAvailable.Visible = True
    End Sub

    Private Sub txtAvailableContactFilter_LostFocus(sender As Object, e As EventArgs) Handles txtAvailableContactFilter.LostFocus
        pbClearAvailable.Enabled = False
        pbClearAvailable.Visible = False
    End Sub

    Private Sub txtAvailableContactFilter_KeyDown(sender As Object, e As KeyEventArgs) Handles txtAvailableContactFilter.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Escape clears the filter, and the TextChanged that follows rebinds the full list.
            txtAvailableContactFilter.Text = ""
        End If
    End Sub

    Private Sub txtAvailableContactFilter_Leave(sender As Object, e As EventArgs) Handles txtAvailableContactFilter.Leave
        ' An empty box gets the Search placeholder back on leaving; the text is set silently so no
        ' refresh runs.
        If txtAvailableContactFilter.Text = "" Then
            SilentlySetAvailableFilterText("Search")
        End If
    End Sub

    Private Sub txtAvailableContactFilter_TextChanged(sender As Object, e As EventArgs)
        ' Text that becomes empty while the box lacks focus is replaced with the placeholder at
        ' once. The filter then runs, sees INACTIVE, and rebinds the full lists.
        If txtAvailableContactFilter.Focused = False Then
            If txtAvailableContactFilter.Text = "" Then
                SilentlySetAvailableFilterText("Search")
            End If
        End If
        FilterAvailableList()
    End Sub
#End Region
#Region "Selected Contact Filter"
    Private Sub txtSelectedContactFilter_Enter(sender As Object, e As EventArgs) Handles txtSelectedContactFilter.Enter
        ' Same placeholder handling as the available contact filter, applied to the selected
        ' contact list.
        If txtSelectedContactFilter.ForeColor = INACTIVE Then
            SilentlySetSelectedFilterText("")
        End If
    End Sub

    Private Sub txtSelectedContactFilter_GotFocus(sender As Object, e As EventArgs) Handles txtSelectedContactFilter.GotFocus
        pbClearSelected.Enabled = True
        pbClearSelected.Visible = True
    End Sub

    Private Sub txtSelectedContactFilter_LostFocus(sender As Object, e As EventArgs) Handles txtSelectedContactFilter.LostFocus
        pbClearSelected.Enabled = False
        pbClearSelected.Visible = False
    End Sub

    Private Sub txtSelectedContactFilter_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSelectedContactFilter.KeyDown
        If e.KeyCode = Keys.Escape Then
            txtSelectedContactFilter.Text = ""
        End If
    End Sub

    Private Sub txtSelectedContactFilter_Leave(sender As Object, e As EventArgs) Handles txtSelectedContactFilter.Leave
        If txtSelectedContactFilter.Text = "" Then
            SilentlySetSelectedFilterText("Search")
        End If
    End Sub

    Private Sub txtSelectedContactFilter_TextChanged(sender As Object, e As EventArgs)
        If txtSelectedContactFilter.Focused = False Then
            If txtSelectedContactFilter.Text = "" Then
                SilentlySetSelectedFilterText("Search")
            End If
        End If
        FilterSelectedList()
    End Sub
#End Region
#Region "Available ProFile Filter"
    Private Sub txtAvailableProFileFilter_Enter(sender As Object, e As EventArgs) Handles txtAvailableProFileFilter.Enter
        ' Same placeholder handling as the contact filters, applied to the available file list.
        If txtAvailableProFileFilter.ForeColor = INACTIVE Then
            SilentlySetAvailableProFileFilterText("")
        End If
    End Sub

    Private Sub txtAvailableProFileFilter_GotFocus(sender As Object, e As EventArgs) Handles txtAvailableProFileFilter.GotFocus
        pbClearAvailableProFile.Enabled = True
        pbClearAvailableProFile.Visible = True
    End Sub

    Private Sub txtAvailableProFileFilter_LostFocus(sender As Object, e As EventArgs) Handles txtAvailableProFileFilter.LostFocus
        pbClearAvailableProFile.Enabled = False
        pbClearAvailableProFile.Visible = False
    End Sub

    Private Sub txtAvailableProFileFilter_KeyDown(sender As Object, e As KeyEventArgs) Handles txtAvailableProFileFilter.KeyDown
        If e.KeyCode = Keys.Escape Then
            txtAvailableProFileFilter.Text = ""
        End If
    End Sub

    Private Sub txtAvailableProFileFilter_Leave(sender As Object, e As EventArgs) Handles txtAvailableProFileFilter.Leave
        If txtAvailableProFileFilter.Text = "" Then
            SilentlySetAvailableProFileFilterText("Search")
        End If
    End Sub

    Private Sub txtAvailableProFileFilter_TextChanged(sender As Object, e As EventArgs)
        If txtAvailableProFileFilter.Focused = False Then
            If txtAvailableProFileFilter.Text = "" Then
                SilentlySetAvailableProFileFilterText("Search")
            End If
        End If
        FilterAvailableProFileList()
    End Sub
#End Region
#Region "Selected ProFile Filter"
    Private Sub txtSelectedProFileFilter_Enter(sender As Object, e As EventArgs) Handles txtSelectedProFileFilter.Enter
        ' Same placeholder handling as the contact filters, applied to the selected file list.
        If txtSelectedProFileFilter.ForeColor = INACTIVE Then
            SilentlySetSelectedProFileFilterText("")
        End If
    End Sub

    Private Sub txtSelectedProFileFilter_GotFocus(sender As Object, e As EventArgs) Handles txtSelectedProFileFilter.GotFocus
        pbClearSelectedProFile.Enabled = True
        pbClearSelectedProFile.Visible = True
    End Sub

    Private Sub txtSelectedProFileFilter_LostFocus(sender As Object, e As EventArgs) Handles txtSelectedProFileFilter.LostFocus
        pbClearSelectedProFile.Enabled = False
        pbClearSelectedProFile.Visible = False
    End Sub

    Private Sub txtSelectedProFileFilter_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSelectedProFileFilter.KeyDown
        If e.KeyCode = Keys.Escape Then
            txtSelectedProFileFilter.Text = ""
        End If
    End Sub

    Private Sub txtSelectedProFileFilter_Leave(sender As Object, e As EventArgs) Handles txtSelectedProFileFilter.Leave
        If txtSelectedProFileFilter.Text = "" Then
            SilentlySetSelectedProFileFilterText("Search")
        End If
    End Sub

    Private Sub txtSelectedProFileFilter_TextChanged(sender As Object, e As EventArgs)
        If txtSelectedProFileFilter.Focused = False Then
            If txtSelectedProFileFilter.Text = "" Then
                SilentlySetSelectedProFileFilterText("Search")
            End If
        End If
        FilterSelectedProFileList()
    End Sub
#End Region

#End Region

#Region "Functions and Subs"
#Region "Filter Lists"
    Private Sub FilterAvailableList()
        ' Filters only when the box holds real input; placeholder or empty text falls back to
        ' RefreshContactList. The match is a case-insensitive substring test on Name, so typing AB
        ' keeps a contact named Cable Works.
        If txtAvailableContactFilter.Text <> "" And txtAvailableContactFilter.ForeColor <> INACTIVE Then
            availableFilteredList = availableContactList.Where(Function(x) x.Name.ToLower().Contains(txtAvailableContactFilter.Text.ToLower())).ToList()
            ' The filtered copy becomes the data source, so cmdAdd and cmdAddAll act on just these
            ' items.
            AvailableContactBindingSource.DataSource = availableFilteredList
            AvailableContactBindingSource.ResetBindings(False)
        Else
            RefreshContactList()
        End If
    End Sub

    Private Sub FilterSelectedList()
        ' When this filter is empty it also goes through RefreshContactList, which rebinds the
        ' available list to its full sorted master and drops any available filter result even
        ' though that filter's text remains.
        If txtSelectedContactFilter.Text <> "" And txtSelectedContactFilter.ForeColor <> INACTIVE Then
            selectedFilteredList = selectedContactList.Where(Function(x) x.Name.ToLower().Contains(txtSelectedContactFilter.Text.ToLower())).ToList()
            SelectedContactBindingSource.DataSource = selectedFilteredList
            SelectedContactBindingSource.ResetBindings(False)
        Else
            RefreshContactList()
        End If
    End Sub

    Private Sub FilterAvailableProFileList()
        ' Files are matched on Display, the company name, with the same case-insensitive substring
        ' test.
        If txtAvailableProFileFilter.Text <> "" And txtAvailableProFileFilter.ForeColor <> INACTIVE Then
            availableFilteredProFileList = availableProFileList.Where(Function(x) x.Display.ToLower().Contains(txtAvailableProFileFilter.Text.ToLower())).ToList()
            AvailableProFileBindingSource.DataSource = availableFilteredProFileList
            AvailableProFileBindingSource.ResetBindings(False)
        Else
            RefreshProFileList()
        End If

    End Sub

    Private Sub FilterSelectedProFileList()
        If txtSelectedProFileFilter.Text <> "" And txtSelectedProFileFilter.ForeColor <> INACTIVE Then
            selectedFilteredProFileList = selectedProFileList.Where(Function(x) x.Display.ToLower().Contains(txtSelectedProFileFilter.Text.ToLower())).ToList()
            SelectedProFileBindingSource.DataSource = selectedFilteredProFileList
            SelectedProFileBindingSource.ResetBindings(False)
        Else
            RefreshProFileList()
        End If

    End Sub
#End Region
#Region "Refresh Lists"
    Private Sub RefreshContactList()
        ' An empty list is bound directly; a non-empty one is bound as a new list sorted by Name,
        ' so the box never shows the master object while it has items.
        If availableContactList IsNot Nothing Then
            If availableContactList.Count > 0 Then
                AvailableContactBindingSource.DataSource = availableContactList.OrderBy(Function(c) c.Name).ToList()
            Else
                AvailableContactBindingSource.DataSource = availableContactList
            End If
            AvailableContactBindingSource.ResetBindings(False)
        End If

        If selectedContactList IsNot Nothing Then
            If selectedContactList.Count > 0 Then
                SelectedContactBindingSource.DataSource = selectedContactList.OrderBy(Function(c) c.Name).ToList()
            Else
                SelectedContactBindingSource.DataSource = selectedContactList
            End If
            SelectedContactBindingSource.ResetBindings(False)
        End If

        ' The counts are read from the list boxes after rebinding, so they report how many items
        ' are displayed.
        lblNumberAvailablePelriNorFiles.Text = String.Format("{0} files", lstAvailableContacts.Items.Count)
        lblNumberSelectedPelriNorFiles.Text = String.Format("{0} files", lstSelectedContacts.Items.Count)
    End Sub

    Private Sub RefreshProFileList()
        ' Same binding rule as RefreshContactList: file items are sorted by Display when the list
        ' is non-empty.
        If availableProFileList IsNot Nothing Then
            If availableProFileList.Count > 0 Then
                AvailableProFileBindingSource.DataSource = availableProFileList.OrderBy(Function(p) p.Display).ToList()
            Else
                AvailableProFileBindingSource.DataSource = availableProFileList
            End If
            AvailableProFileBindingSource.ResetBindings(False)
        End If

        If selectedProFileList IsNot Nothing Then
            If selectedProFileList.Count > 0 Then
                SelectedProFileBindingSource.DataSource = selectedProFileList.OrderBy(Function(p) p.Display).ToList()
            Else
                SelectedProFileBindingSource.DataSource = selectedProFileList
            End If
            SelectedProFileBindingSource.ResetBindings(False)
        End If

        lblNumberAvailableProFileFiles.Text = String.Format("{0} files", lstAvailableProFile.Items.Count)
        lblNumberSelectedProFIleFiles.Text = String.Format("{0} files", lstSelectedProFile.Items.Count)
    End Sub
#End Region
#Region "Silently Set FilterText"
    ''' <summary>
    ''' Detaches the TextChanged handler, writes the text and reattaches the handler, so a
    ''' placeholder change does not run the filter. RemoveHandler matches the new delegate to the
    ''' attached one because both wrap the same method on the same form.
    ''' </summary>
    Private Sub SilentlySetAvailableFilterText(value As String)
        Dim handler As New EventHandler(AddressOf txtAvailableContactFilter_TextChanged)
        RemoveHandler txtAvailableContactFilter.TextChanged, handler
        Me.txtAvailableContactFilter.Text = value
        AddHandler txtAvailableContactFilter.TextChanged, handler
        ' An empty value means the user is about to type, so the box turns ACTIVE; any other value
        ' is the placeholder, so it turns INACTIVE.
        If value = "" Then
            txtAvailableContactFilter.ForeColor = ACTIVE
        Else
            txtAvailableContactFilter.ForeColor = INACTIVE
        End If
    End Sub

    Private Sub SilentlySetSelectedFilterText(value As String)
        Dim handler As New EventHandler(AddressOf txtSelectedContactFilter_TextChanged)
        RemoveHandler txtSelectedContactFilter.TextChanged, handler
        Me.txtSelectedContactFilter.Text = value
        AddHandler txtSelectedContactFilter.TextChanged, handler
        If value = "" Then
            txtSelectedContactFilter.ForeColor = ACTIVE
        Else
            txtSelectedContactFilter.ForeColor = INACTIVE
        End If
    End Sub

    Private Sub SilentlySetAvailableProFileFilterText(value As String)
        Dim handler As New EventHandler(AddressOf txtAvailableProFileFilter_TextChanged)
        RemoveHandler txtAvailableProFileFilter.TextChanged, handler
        Me.txtAvailableProFileFilter.Text = value
        AddHandler txtAvailableProFileFilter.TextChanged, handler
        If value = "" Then
            txtAvailableProFileFilter.ForeColor = ACTIVE
        Else
            txtAvailableProFileFilter.ForeColor = INACTIVE
        End If
    End Sub

    Private Sub SilentlySetSelectedProFileFilterText(value As String)
        Dim handler As New EventHandler(AddressOf txtSelectedProFileFilter_TextChanged)
        RemoveHandler txtSelectedProFileFilter.TextChanged, handler
        Me.txtSelectedProFileFilter.Text = value
        AddHandler txtSelectedProFileFilter.TextChanged, handler
        If value = "" Then
            txtSelectedProFileFilter.ForeColor = ACTIVE
        Else
            txtSelectedProFileFilter.ForeColor = INACTIVE
        End If
    End Sub

#End Region

#Region "Export and Import data"

    ''' <summary>
    ''' Returns True when at least one selected contact was sent successfully. It returns False when
    ''' none succeeded, or when a matching path record fails SetDir, which stops the whole run. Only
    ''' contacts shown in the selected list box are processed, so an active filter narrows the run.
    ''' </summary>
    Private Function PelriNorToProFile(Optional update As Boolean = False) As Boolean
        Dim currentItem As Integer = 0
        Dim hasSucceeded As Boolean = False
        ' The shared interop fields are reset so that messages from an earlier run are not
        ' reported.
        pfInterop.ProFileFieldCode.addedList = New List(Of String)
        pfInterop.ProFileFieldCode.errorCompanyName = ""
        pfInterop.ProFileFieldCode.errorMessage = ""
        For Each c As LinqLayer.ContactName In lstSelectedContacts.Items
            Dim dir As String = ""
            Dim year As Integer = Date.Now.Year
            Dim type As String = ""

            ' The first path record whose entity list contains the contact's entity type supplies
            ' folder, year and tax type. With no match, dir stays empty and the contact is skipped
            ' unless an update finds a stored ID.
            Using pm = New ProFileFilePathManager(Utility.CompanyID)
                For Each p In pm
                    If p.lstEntityIDs.Contains(c.EntityTypeID) Then
                        If Not SetDir(p.FileLocation, p.ProFileTaxType) Then Return False
                        dir = p.FileLocation
                        year = p.Year
                        type = p.ProFileTaxType
                        Exit For
                    End If
                Next
            End Using

            ' Looks up the stored ID for this contact; nz turns a missing value into an empty
            ' string.
            Dim proFileID As String = CStr(Utility.nz(Utility.DLookup("ProFileID", "ContactInformation", "ContactID = " & c.ContactID), ""))

            'only update or export if -
            If update = True Then
                'this is an update, so the ID must exist
                If proFileID <> "" Then dir = proFileID
            Else
                'this is an export, so no ID yet
            End If

            ' dir > "" holds for any non-empty string. In update mode a stored ID replaces the
            ' folder as the first argument; in export mode the folder itself is passed.
            If dir > "" Then
                If pfInterop.ProFileFieldCode.updateClient(dir, year, update, c.ContactID, c.EntityTypeID, Utility.EmployeeID, Utility.CompanyID, type) Then
                    hasSucceeded = True
                End If
            End If
            currentItem += 1
            ' Progress advances once per contact, whether or not that contact was sent.
            Utility.DisplayProgress("Updating ProFile...", lstSelectedContacts.Items.Count, currentItem, True, True)
        Next
        Utility.HideProgress()

        Return hasSucceeded
    End Function

    ''' <summary>
    ''' Needs a scan folder. Without one it shows a message, and with no Return on that path the
    ''' function yields False. Each selected item's Value is the file path stored by GetFiles, and
    ''' True means at least one file was imported.
    ''' </summary>
    Private Function ProFileToPelriNor(update As Boolean, useOperatingName As Boolean) As Boolean
        'show a warning if no folder selected

        If txtProFileFolder.Text = "" Then
            MsgBox("Please select a folder containing the ProFile clients before importing to PelriNor.", MsgBoxStyle.OkOnly, "ProFile Integration")
        Else
            Dim currentItem As Integer = 0
            Dim hasSucceeded As Boolean = False
            pfInterop.PelriNorField.errorCompanyName = ""
            pfInterop.PelriNorField.errorMessage = ""

            For Each p As GenericItem(Of String) In lstSelectedProFile.Items
                ' useOperatingName is a shared flag, so it is set only for this call and cleared
                ' afterwards so it does not carry over to other callers.
                pfInterop.PelriNorField.useOperatingName = useOperatingName
                If pfInterop.PelriNorField.updateClient(p.Value, update, Utility.EmployeeID, Utility.CompanyID, False, False, 0) Then
                    hasSucceeded = True
                End If
                pfInterop.PelriNorField.useOperatingName = False
                currentItem += 1
                Utility.DisplayProgress("Importing to PelriNor...", lstSelectedProFile.Items.Count, currentItem, True, True)
            Next
            Utility.HideProgress()
            ' Rebinds the contact lists after the import.
            RefreshContactList()

            Return hasSucceeded
        End If
    End Function


#End Region

#Region "ProFile Clients"

    ''' <summary>
    ''' On the first call it counts files for the progress bar and reads the root folder's own
    ''' files. For each subfolder other than Settings or database, it recurses into folders that
    ''' have children before reading that subfolder's files. Each folder is thus read once: for R
    ''' containing A containing B, R is read first, the recursive call for A reads B, and then A is
    ''' read.
    ''' </summary>
    Private Sub GetProFileClients(ByVal dir As String)
        Dim dirArray As String()
        Try
            ' A missing or unreadable root stops the scan with a message.
            dirArray = Directory.GetDirectories(dir)
        Catch ex As Exception
            MsgBox("Error.  Directory not found.", MsgBoxStyle.OkOnly, "ProFile Integration")
            Exit Sub
        End Try

        If gotCount = False Then
            GetFileCount(dirArray)
        End If

        If gotMainFiles = False Then
            ' The tree count covers subfolders only, so the root's own files are added to it here
            ' before they are read.
            If gotCount = False Then GetFileCount(dir)
            GetFiles(dir)
            gotMainFiles = True

        End If
        gotCount = True

        For Each subDir As String In dirArray
            ' Any exception inside a subfolder, such as denied access, skips that subfolder and
            ' the scan carries on.
            Try
                If txtProFileFolder.Text <> "" Then
                    ' The folder name is the text after the last backslash; folders named Settings
                    ' or database are never scanned.
                    If subDir.Substring(subDir.LastIndexOf("\") + 1) = "Settings" OrElse subDir.Substring(subDir.LastIndexOf("\") + 1) = "database" Then
                        Continue For
                    End If

                    If Directory.GetDirectories(subDir).Count > 0 Then
                        'recurse to folder under the selected folder
                        GetProFileClients(subDir)
                    End If

                    GetFiles(subDir)
                End If
            Catch ex As Exception
                'Error!  Unauthorized access of directory
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the scan results from scratch: the file lists and name list are replaced, the
    ''' counters are zeroed, the tree is scanned and the lists are rebound. Files the interop class
    ''' skipped during the scan are then listed in a dialog with their count.
    ''' </summary>
    Private Sub GetClients()
        Dim selectedDir As String = txtProFileFolder.Text
        availableProFileList = New List(Of GenericItem(Of String))
        selectedProFileList = New List(Of GenericItem(Of String))
        availableProFileListName = New List(Of String)

        If txtProFileFolder.Text <> "" Then
            clientCount = 0
            totalCount = 0
            fileCount = 0
            GetProFileClients(selectedDir)
            RefreshProFileList()
        End If
        ' Runs even when no folder is set, so the progress display is always hidden after a Get
        ' button.
        Utility.HideProgress()

        ' filesSkipped is filled by the interop class while files are opened; each Get button
        ' gives it a fresh list first.
        If pfInterop.ProFileFieldCode.filesSkipped.Count > 0 Then
            Dim s As String = ""
            Dim iter As Integer = 0
            Dim files As New List(Of GenericItem)
            For Each f In pfInterop.ProFileFieldCode.filesSkipped
                files.Add(New GenericItem(f, 0))
                If iter = 0 Then
                    s = f
                Else
                    s = s & vbNewLine & f
                End If
                iter = iter + 1
            Next

            Dim newForm As New GenericList("Skipped Files", String.Format("The following files were skipped and aren't shown in the list" & vbNewLine & "{0} files", files.Count), files)
            newForm.ShowDialog()
            newForm.Dispose()

        End If
    End Sub


    ''' <summary>
    ''' Counts the files in one folder that GetFiles may read. With a type chosen, only
    ''' three-character extensions ending in that type's code count; for a.abt, LastIndexOf(".") + 3
    ''' lands on t, which matches T1. With no type chosen, every file counts.
    ''' </summary>
    Private Sub GetFileCount(dir As String)
        fileCount += Directory.GetFiles(dir).Where(Function(x) If(cboProFileType.Text <> "", x.Substring(x.LastIndexOf(".") + 1).Length = 3 AndAlso x.Substring(x.LastIndexOf(".") + 3).ToLower = cboProFileType.SelectedValue.ToString.ToLower, True)).ToList.Count
    End Sub

    ''' <summary>
    ''' Walks the subfolders below, skipping Settings and database, and recurses into a folder's
    ''' children before counting the folder itself. Any exception skips that folder silently.
    ''' </summary>
    Private Sub GetFileCount(dir As String())
        'get all files from folder
        For Each subDir As String In dir
            Try
                If txtProFileFolder.Text <> "" Then
                    If subDir.Substring(subDir.LastIndexOf("\") + 1) = "Settings" OrElse subDir.Substring(subDir.LastIndexOf("\") + 1) = "database" Then
                        Continue For
                    End If

                    If Directory.GetDirectories(subDir).Count > 0 Then
                        GetFileCount(Directory.GetDirectories(subDir))
                    End If
                    GetFileCount(subDir)
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Reads each file in one folder and adds valid client files to the available list, subject to
    ''' the chosen type, the chosen year and the scan mode.
    ''' </summary>
    Private Sub GetFiles(dir As String)
        Dim files As String()
        files = Directory.GetFiles(dir)

        'get all files from folder
        For Each fi In files

            Dim skipIt As Boolean = False
            Dim pf As pfInterop.ProFileFieldCode
            ' Any file without a three-character extension is skipped without being opened.
            If fi.Substring(fi.LastIndexOf(".") + 1).Length <> 3 Then
                'it's not a profile file
                skipIt = True
            Else
                Dim tempFi As String = fi.Substring(fi.LastIndexOf(".") + 1).ToLower
                ' With a type chosen, the extension's last character must equal that type's code;
                ' with none chosen, every three-character file is opened.
                If (If(cboProFileType.Text <> "", (tempFi.Length = 3 AndAlso tempFi.Substring(2) = cboProFileType.SelectedValue.ToString.ToLower), True)) Then
                    'only open this if it is an element of the list, or the list is empty
                    pf = New pfInterop.ProFileFieldCode(fi, False, 0)
                    Dim curDir As String = pf.Dir

                    ' Files the interop class rejects, or whose year differs from the chosen scan
                    ' year, are skipped and taken out of fileCount, so the progress maximum
                    ' shrinks with them.
                    If pf.validFile = False OrElse (If(cboProFileYear.Text <> "", pf.Year <> CInt(cboProFileYear.Text), False)) OrElse pf.validFile = False Then
                        'NOT A VALID CLIENT FILE FOR THIS YEAR
                        fileCount -= 1 'remove from file count
                        skipIt = True
                    End If
                Else
                    pf = Nothing
                    skipIt = True
                End If
            End If

            If skipIt = False AndAlso pf IsNot Nothing Then
                ' When loading fails with an out-of-memory message, the rest of this folder is
                ' abandoned; other load failures carry on to the checks below.
                If pf.loadFile(True, False) = False AndAlso pfInterop.ProFileFieldCode.errorMessage.ToLower.Contains("out of memory") Then
                    Exit For
                Else


                    ' New mode hides files that already match a contact, either by company name in
                    ' tblContacts or by the ContactId stored in the file. The name goes into the
                    ' SQL literal with its single quotes doubled.
                    If newClients = True Then
                        'only add this ProFile if it's not already linked 
                        If Utility.DCount("fldContactID", "tblContacts", "fldCompanyName = '" & Replace(pf.CompanyName, "'", "''") & "'") > 0 Then
                            pf.closeProFileFile(True)
                            totalCount += 1
                            'update status bar
                            Utility.DisplayProgress("Getting ProFile clients...", fileCount, totalCount, True, True)
                            Continue For
                        ElseIf Utility.nz(pf.ContactId, 0) > 0 Then

                            Using c As New ContactNameManager(pf.ContactId)
                                If c IsNot Nothing Then
                                    If c.Count > 0 Then
                                        pf.closeProFileFile(True)
                                        totalCount += 1
                                        'update status bar
                                        Utility.DisplayProgress("Getting ProFile clients...", fileCount, totalCount, True, True)
                                        Continue For
                                    End If
                                End If
                            End Using
                        End If

                    ElseIf importedClients = True Then
                        'only add imported clients here
                        'check to see imported clients
                        If Utility.nz(pf.ContactId, 0) = 0 Then
                            'this is a new client.  don't show it
                            pf.closeProFileFile(True)
                            totalCount += 1
                            'update status bar
                            Utility.DisplayProgress("Getting ProFile clients...", fileCount, totalCount, True, True)
                            Continue For
                        Else
                            ' Imported mode keeps only files whose ContactId is set and still
                            ' finds a contact; every other file is closed, counted and skipped.
                            Using c As New ContactNameManager(pf.ContactId)
                                If c Is Nothing OrElse c.Count = 0 Then
                                    'this is NOT an exported client.  it's a new client.  don't show it
                                    pf.closeProFileFile(True)
                                    totalCount += 1
                                    'update status bar
                                    Utility.DisplayProgress("Getting ProFile clients...", fileCount, totalCount, True, True)
                                    Continue For
                                End If
                            End Using
                        End If

                    End If

                    'take out duplicates (by reverting back to the original file)
                    If availableProFileListName.Contains(pf.CompanyName) Then
                        'remove item from list
                        Dim index As Integer = availableProFileListName.IndexOf(pf.CompanyName)
                        ' A later file with the same company name replaces the earlier item. The
                        ' earlier entry is removed from both parallel lists at their shared index,
                        ' and the new file is appended below. For files F1 and F2 that both carry
                        ' name N, the lists hold N and F1 after F1; reading F2 removes index 0 and
                        ' appends F2, so the last file read wins.
                        availableProFileList.RemoveAt(index)
                        availableProFileListName.Remove(pf.CompanyName)

                    End If

                    ' Files with no company name are closed and counted but never listed.
                    If Utility.nz(pf.CompanyName, "") <> "" Then
                        clientCount += 1
                        availableProFileList.Add(New GenericItem(Of String)(pf.CompanyName, fi))
                        availableProFileListName.Add(pf.CompanyName)
                    End If
                    pf.closeProFileFile(True)
                    totalCount += 1
                End If
            End If

            'update status bar
            Utility.DisplayProgress("Getting ProFile clients...", fileCount, totalCount, True, True)
        Next

    End Sub

    ''' <summary>
    ''' Stores the export folder under the return type text and the chosen year, then persists the
    ''' company object. SelectedValue is Nothing when no year is chosen.
    ''' </summary>
    Private Sub SaveFolders()
        mc.SetProFileFilePath(cboReturnType.Text, cboYear.SelectedValue, txtExportFolder.Text)
        mc.Save()
    End Sub

    ''' <summary>
    ''' Fills the year and export folder from the first path record whose EntityDescription matches
    ''' the chosen return type: index 0 is T1, 1 is T2 and 2 is T3, and any other index clears both
    ''' controls. A record is expected for each of the three, because the FirstOrDefault result is
    ''' read directly.
    ''' </summary>
    Private Sub UpdateExportFolderText()
        Using Lapf As New LinqLayer.ProFileFilePathManager(mc.MyCompany1.CompanyID)
            ' Set before the controls change and cleared afterwards, so their change handlers skip
            ' SaveFolders for these writes.
            changingTypes = True
            Select Case cboReturnType.SelectedIndex
                Case 0 'T1
                    cboYear.SelectedValue = Lapf.Where(Function(p) p.EntityDescription = "T1").FirstOrDefault.Year
                    txtExportFolder.Text = Lapf.Where(Function(p) p.EntityDescription = "T1").FirstOrDefault.FileLocation

                Case 1 'T2
                    cboYear.SelectedValue = Lapf.Where(Function(p) p.EntityDescription = "T2").FirstOrDefault.Year
                    txtExportFolder.Text = Lapf.Where(Function(p) p.EntityDescription = "T2").FirstOrDefault.FileLocation

                Case 2 'T3
                    cboYear.SelectedValue = Lapf.Where(Function(p) p.EntityDescription = "T3").FirstOrDefault.Year
                    txtExportFolder.Text = Lapf.Where(Function(p) p.EntityDescription = "T3").FirstOrDefault.FileLocation

                Case Else
                    cboYear.SelectedIndex = -1
                    txtExportFolder.Text = ""
            End Select
            changingTypes = False

        End Using

    End Sub

    ''' <summary>
    ''' Check that a non-null directory is selected
    ''' </summary>
    Private Function SetDir(folder As String, proFileType As String) As Boolean
        ' Rejects a missing folder or any folder text shorter than seven characters, and names the
        ' tax type that needs a folder. PelriNorToProFile stops the whole export when this returns
        ' False.
        If folder Is Nothing OrElse folder.Length < 7 Then
            MsgBox("Please select a year and a folder for the ProFile " & proFileType & " file before exporting.", MsgBoxStyle.OkOnly, "ProFile Integration")
            Return False
        End If
        Return True
    End Function

#End Region
#End Region

End Class
