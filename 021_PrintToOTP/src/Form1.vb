' Shows a dialog that takes the path of a temporary PDF and files it into document management with
' a contact, year, project, category and name. When the form is first shown it builds one new
' document record from the file and fills the combo boxes from the contact and category managers,
' a generated year range, the saved file-name history and the last contact stored in the registry,
' reporting progress on the loading panel. Choosing a contact or year rebuilds the project list,
' and choosing a project or category writes its ID into the bound current document. Saving checks
' the input, stores the name history, cleans the file name and hands the document to the document
' manager. On success it asks other clients over otpnet to refresh; on failure or cancel it
' deletes the temporary files, and both paths close the form.
Imports otpnet
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.IO
Imports Microsoft.Win32

Public Class Form1
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpRetunedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private _projectManager As ProjectManager
    ''' <summary>
    ''' Holds the single document created in DoFormLoadStuff;
    ''' NewDocumentManagerBindingSource.Current is that document in every handler that reads it.
    ''' </summary>
    Private _documentManager As New NewDocumentManager
    Private _documentFile As FileInfo
    ''' <summary>
    ''' Temporary file passed to the constructor; DoFormLoadStuff replaces it with the full path,
    ''' and cancel or a failed save deletes it.
    ''' </summary>
    Private _filePath As String
    ''' <summary>
    ''' Set by cancel before Close so that selection-change events raised while the form closes skip
    ''' their work.
    ''' </summary>
    Private _isFormClosing = False
    Private Property _progress As Double
    ''' <summary>
    ''' Optional second temporary file, set from outside; when it is non-empty it is deleted on
    ''' cancel and after both save outcomes.
    ''' </summary>
    Public Property _groupFilePath As String
    Private otpNetIsAvailable As Boolean = False

    Public Sub New(ByVal szFilePath As String)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.'
        _filePath = szFilePath
    End Sub

    ''' <summary>
    ''' The setter passes the value to the progress bar, which rejects values outside its
    ''' Minimum..Maximum range, so callers must stay within the Maximum in force at the time.
    ''' </summary>
    Public Property Progress() As Double
        Get
            Return loadingProgressBar.Value
        End Get
        Set(value As Double)
            _progress = value
            loadingProgressBar.Value = _progress
        End Set
    End Property

    ''' <summary>
    ''' Loading runs on Shown rather than Load so the form and its progress panel are already on
    ''' screen while the lists fill.
    ''' </summary>
    Private Sub Form1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        DoFormLoadStuff()
    End Sub

    ''' <summary>
    ''' Must run once before any save, since it creates the document that the handlers and SaveAs
    ''' read through the binding source.
    ''' </summary>
    Public Sub DoFormLoadStuff()
        Utility.WriteToFile("----------LOGGING START-----------")
        _documentFile = New FileInfo(_filePath)


        ' Without the file there is nothing to file, so the form closes before any document is
        ' created.
        If Not _documentFile.Exists Then
            MsgBox("PelriNor was unable to save the document to a temporary location.", MsgBoxStyle.Critical, "Unable to save file")
            Me.Close()
            Exit Sub
        End If

        Utility.WriteToFile("(1) File Exists")

        SetProgress(1, "")

        _filePath = _documentFile.FullName

        Utility.WriteToFile("(2) Gets File Path")

        '@ Create document as containers and also to detemine the filepath and Filename
        Dim newDocument = _documentManager.AddNew

        Dim docPath As String = _documentFile.FullName
        Dim docFileName As String = _documentFile.Name

        newDocument.DocumentPath = docPath

        ' Keeps only the last four space-separated parts of long names: "a b c d e.pdf" splits
        ' into five parts, indices 1 to 4 are kept, giving "b c d e.pdf". Names with four or fewer
        ' parts stay unchanged.
        If docFileName.Contains(" ") Then
            Dim FileNameParts As String() = docFileName.Split(" ")
            If FileNameParts.Count > 3 Then
                docFileName = ""
                For i = FileNameParts.Count - 4 To FileNameParts.Count - 1
                    docFileName &= FileNameParts(i) & " "
                Next
            End If
        End If
        newDocument.FileName = docFileName.Trim

        newDocument.EmployeeID = GetEmployeeId()
        Utility.WriteToFile("(5) Got EmployeeID")
        newDocument.DocumentDate = Date.Now

        newDocument.DocumentPrivate = False
        newDocument.FileExtension = ".pdf"
        newDocument.FileType = "Adobe Acrobat 7.0 Document"
        newDocument.SentToTimeCard = False

        ' Binding after the fields are set means Current points at the new document; MoveLast
        ' selects it as the last item.
        NewDocumentManagerBindingSource.DataSource = _documentManager

        NewDocumentManagerBindingSource.MoveLast()

        Me.lblPresentStatus.Text = "Initializing"

        Dim contactsManager As New ContactNameManager

        ContactNameManagerBindingSource.DataSource = contactsManager

        ' The loop reports 0 to Count-1, which stays within this Maximum; it is set back to 100
        ' once loading ends so the save steps (16 to 99) fit.
        Me.loadingProgressBar.Maximum = contactsManager.Count

        Dim contactCount As Integer = 0

        For Each contactItem As ContactName In contactsManager
            cboContact.AutoCompleteCustomSource.Add(contactItem.Name)
            SetProgress(contactCount)
            contactCount += 1
        Next

        Utility.WriteToFile("(3) All Contacts Fetched")

        Me.lblPresentStatus.Text = "Initializing."
        Dim docCategoryManager As New DocCategoryManager

        DocCategoryManagerBindingSource.DataSource = docCategoryManager

        For Each categoryItem As DocCategory In docCategoryManager
            cboCategory.AutoCompleteCustomSource.Add(categoryItem.Description)
        Next

        ' The blank first entry means "no year"; the year handler tests for it and clears the
        ' document's Year.
        cboYear.Items.Add(" ")
        ' Adds 21 years, newest first, from five years ahead down to fifteen years back.
        Dim maxYear As Integer = Date.Now.Year + 5
        Dim minYear As Integer = Date.Now.Year - 15
        For Year As Integer = maxYear To minYear Step -1
            cboYear.Items.Add(Year.ToString)
            cboYear.AutoCompleteCustomSource.Add(Year.ToString)
        Next

        Utility.WriteToFile("(4) All Document Categories Fetched")

        cboContact.Focus()

        ' Binding a data source selects its first item, so these clear the selections and leave
        ' the choice to the user.
        cboYear.SelectedItem = Nothing
        cboProject.SelectedItem = Nothing
        cboCategory.SelectedItem = Nothing

        Try
            GetStoredFileNames()
        Catch ex As Exception
            Utility.WriteToFile("(6) Exception Caught in Line 117 Form1.vb in GetStoredFileNames() Function")
        End Try

        cboFileName.Text = newDocument.FileName
        ' See if there is a stored contact, and select it in the program.  
        Try
            ' Restores the last contact by ID, with 0 as the default. Changing SelectedValue
            ' raises cboContact_SelectedIndexChanged, which loads that contact's projects. A
            ' missing key throws, and the exception is only logged.
            cboContact.SelectedValue = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Dormetro\SecAttr").GetValue("CurrentContactID", 0)
        Catch ex As Exception
            Utility.WriteToFile("(7) Exception Caught in Line 125 Form1.vb in setting selectedValue for cboContact when trying to get CurrentContactID from Registry")
        End Try

        loadingPanel.Visible = False

        loadingProgressBar.Maximum = 100

        Utility.WriteToFile("----------FORM SHOULD SHOW UP-----------")

    End Sub

    Private Sub cmdSave_Click(sender As Object, e As System.EventArgs) Handles cmdSave.Click
        SaveAs(_filePath)
    End Sub

    ''' <summary>
    ''' Discards the upload: deletes both temporary files, then closes with OK rather than Cancel.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As System.EventArgs) Handles cmdCancel.Click
        Dim unsavedFileInfo As New FileInfo(_filePath)
        ' FileIO.FileSystem here and below: Mono's My.Computer.FileSystem.DeleteFile with these options deletes a folder.
        If unsavedFileInfo.Exists Then
            FileIO.FileSystem.DeleteFile(_filePath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
        End If

        If _groupFilePath <> "" Then
            Dim groupFileInfo As New FileInfo(_groupFilePath)
            If groupFileInfo.Exists Then
                FileIO.FileSystem.DeleteFile(_groupFilePath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
            End If
        End If

        ' Must be set before Close so the combo handlers ignore events raised while the form
        ' closes.
        _isFormClosing = True
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdSave_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.MouseEnter
        cmdSave.Image = My.Resources.btn_send_hover
    End Sub

    Private Sub cmdSave_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.MouseLeave
        cmdSave.Image = My.Resources.btn_send
    End Sub

    Private Sub cmdCancel_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.MouseEnter
        cmdCancel.Image = My.Resources.btn_cancel_hover
    End Sub

    Private Sub cmdCancel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.MouseLeave
        cmdCancel.Image = My.Resources.btn_cancel
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        cmdCancel_Click(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Rebuilds the project list for the chosen contact, filtered by the selected year when a real
    ''' year is chosen and otherwise built with the contact and True.
    ''' </summary>
    Private Sub cboContact_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboContact.SelectedIndexChanged
        If cboContact.SelectedItem Is Nothing Then Exit Sub
        If _isFormClosing Then Exit Sub

        cboProject.AutoCompleteCustomSource.Clear()

        Dim lastContact As ContactName = cboContact.SelectedItem

        If Not cboYear.SelectedItem Is Nothing AndAlso CStr(cboYear.SelectedItem) <> " " Then
            Dim contactId As Integer = lastContact.ContactID
            Dim year As Integer = CInt(cboYear.SelectedItem)
            _projectManager = New ProjectManager(contactId, year)
        Else
            _projectManager = New ProjectManager(lastContact.ContactID, True)
        End If

        ProjectManagerBindingSource.DataSource = _projectManager


        ' Clears the first project that binding selects, so a project from the previous contact is
        ' not silently kept.
        cboProject.SelectedItem = Nothing
        For Each projectItem As Project In _projectManager
            Me.cboProject.AutoCompleteCustomSource.Add(projectItem.DisplayAs)
        Next
    End Sub

    Private Sub cboYear_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboYear.SelectedIndexChanged
        If cboYear.SelectedItem Is Nothing Then Exit Sub
        If cboContact.SelectedItem Is Nothing Then Exit Sub
        If _isFormClosing Then Exit Sub

        cboProject.AutoCompleteCustomSource.Clear()

        Dim thisDocument As Document = NewDocumentManagerBindingSource.Current
        Dim lastContact As ContactName = cboContact.SelectedItem
        Dim contactId As Integer = lastContact.ContactID

        ' The blank entry stores Year 0 and reloads the contact's projects the same way as when no
        ' year is chosen.
        If cboYear.Text = " " Then
            thisDocument.Year = 0
            _projectManager = New ProjectManager(contactId, True)
            ProjectManagerBindingSource.DataSource = _projectManager
            cboProject.SelectedItem = Nothing
        Else
            Dim year As Integer = CInt(cboYear.SelectedItem)
            thisDocument.Year = year
            _projectManager = New ProjectManager(contactId, CInt(cboYear.SelectedItem))
            ProjectManagerBindingSource.DataSource = _projectManager
            cboProject.SelectedItem = Nothing
        End If


        For Each projectItem As Project In _projectManager
            Me.cboProject.AutoCompleteCustomSource.Add(projectItem.DisplayAs)
        Next
    End Sub

    Private Sub cboProject_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboProject.SelectedIndexChanged
        If _isFormClosing Then Exit Sub



        Dim lastDocument As Document = NewDocumentManagerBindingSource.Current


        ' Cleared selections store 0 so the document never keeps an ID from an earlier choice.
        If cboProject.SelectedItem Is Nothing Then
            lastDocument.ProjectID = 0
        Else
            lastDocument.ProjectID = cboProject.SelectedValue
        End If
    End Sub


    Private Sub cboCategory_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboCategory.SelectedIndexChanged
        If _isFormClosing Then Exit Sub

        Dim lastDocument As Document = NewDocumentManagerBindingSource.Current

        If cboCategory.SelectedItem Is Nothing Then
            lastDocument.FileTypeID = 0
        Else
            ' SelectedValue comes back as Object, so it is converted before it is stored.
            lastDocument.FileTypeID = CType(cboCategory.SelectedValue, Integer)
        End If
    End Sub

    ''' <summary>
    ''' Adds a typed name to the items so SaveAs includes it in the stored history.
    ''' </summary>
    Private Sub cboFileName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFileName.Leave
        Dim fileName As String = cboFileName.Text

        If Not cboFileName.Items.Contains(fileName) Then
            cboFileName.Items.Add(fileName)
            cboFileName.SelectedItem = fileName
        End If
    End Sub

    ''' <summary>
    ''' Reads the tilde-separated history written by SaveAs. Empty pieces, such as those from an
    ''' empty setting, are skipped.
    ''' </summary>
    Private Sub GetStoredFileNames()
        Dim words As String = ""
        words &= My.Settings.FileNames

        ' Split string based on tilde
        Dim arrFiles As String() = words.Split("~")

        ' Use For Each loop over words and display them
        For Each storedFileName As String In arrFiles
            If storedFileName = "" Then Continue For
            cboFileName.Items.Add(storedFileName)
            cboFileName.AutoCompleteCustomSource.Add(storedFileName)
        Next
    End Sub

    ''' <summary>
    ''' Returns the stored employee ID, or 0 when the value is absent.
    ''' </summary>
    Private Function GetEmployeeId() As Integer
        Dim regKey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Dormetro\SecAttr")
        ' Get the Employee ID of logged in user
        Dim EmployeeId As Object = regKey.GetValue("EmployeeID", 0)
        regKey.Close()

        Return CInt(EmployeeId)
    End Function

    ''' <summary>
    ''' Progress runs 16, 32, 48, 64, 80, 99 through the steps. Both outcomes end by hiding the
    ''' panel and closing the form, with DialogResult telling the caller whether the save succeeded.
    ''' </summary>
    Private Function SaveAs(Path As String) As Boolean

        SetProgress(16, "Saving...")

        ' A missing contact or the placeholder name stops the save with the form left open for
        ' correction.
        If cboContact.SelectedItem Is Nothing Then
            MsgBox("You must specify a Contact.")
            HideProgress()
            Return False
        ElseIf txtFileName.Text = "(Enter Name).pdf" Then
            MsgBox("You must specify a file name.")
            HideProgress()
            Return False
        End If

        SetProgress(32, "Saving Settings...")
        ' Joins every combo item with "~", the separator GetStoredFileNames splits on; for items
        ' "A" and "B" the stored value is "A~B".
        Dim fileNames As String = ""
        For Each fileName As String In cboFileName.Items
            If fileNames = "" Then
                fileNames = fileName
            Else
                fileNames &= "~" & fileName
            End If
        Next


        My.Settings.FileNames = fileNames
        My.Settings.Save()

        Dim currentDocument As Document = NewDocumentManagerBindingSource.Current

        ' Appends ".pdf" unless the name already ends with it, ignoring case: "Report.PDF" is
        ' kept, while "x.pdf.bak" becomes "x.pdf.bak.pdf". The Contains test short-circuits first,
        ' so Substring only runs on names of at least four characters.
        If currentDocument.FileName.ToLower.Contains(".pdf") = False OrElse currentDocument.FileName.Substring(currentDocument.FileName.Length - 4).ToLower <> ".pdf" Then
            currentDocument.FileName &= ".pdf"
        End If

        ' Make sure the document and filename have no invalid characters
        SetProgress(48, "Checking for Invalid characters...")
        ' Removes every occurrence of each character in Utility.InvalidOTFileChars rather than
        ' rejecting the name.
        For Each invalidFileChar As Char In Utility.InvalidOTFileChars
            If currentDocument.FileName.Contains(invalidFileChar) Then
                currentDocument.FileName = currentDocument.FileName.Replace(invalidFileChar, "")
            End If
        Next

        SetProgress(64, "Saving to Document Management...")
        Dim directoryPath As String = _documentFile.DirectoryName

        If directoryPath.Substring(directoryPath.Length - 1) <> "\" Then
            directoryPath &= "\"
        End If

        ' Points the record at the full temporary path, which is the file the document manager
        ' saves.
        currentDocument.DocumentPath = _documentFile.FullName


        If _documentManager.SaveToDocManagement(currentDocument) = True Then

            ' On success only the group file is deleted; the main temporary file is not deleted on
            ' this path.
            SetProgress(80, "Refreshing Doc Management...")
            Utility.WriteToFile(String.Format("Refreshing Documents Tab START @ {0}", Date.Now.ToString))
            refreshDocumentGridView(currentDocument.DocumentID)
            SetProgress(99, "Deleting temp files...")
            Utility.WriteToFile(String.Format("Refreshing Documents Tab END @ {0}", Date.Now.ToString))
            If _groupFilePath <> "" Then
                Dim groupFileInfo As New FileInfo(_groupFilePath)
                If groupFileInfo.Exists Then
                    FileIO.FileSystem.DeleteFile(_groupFilePath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                End If
            End If


            DialogResult = DialogResult.OK
        Else
            ' On failure both temporary files are removed and the caller sees Cancel.
            SetProgress(99, "Deleting temp files...")
            Dim unsavedFileInfo As New FileInfo(_filePath)
            If unsavedFileInfo.Exists Then
                FileIO.FileSystem.DeleteFile(_filePath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
            End If

            If _groupFilePath <> "" Then
                Dim groupFileInfo As New FileInfo(_groupFilePath)
                If groupFileInfo.Exists Then
                    FileIO.FileSystem.DeleteFile(_groupFilePath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                End If
            End If
            DialogResult = DialogResult.Cancel
        End If
        HideProgress()
        Me.Close()

    End Function
    ''' <summary>
    ''' Joins otpnet using the SQL connection string as the domain and the employee ID, waits at
    ''' most two seconds, and sends one refresh event only when the join has completed. It then
    ''' sleeps one second and leaves the network.
    ''' </summary>
    Public Sub refreshDocumentGridView(documentID As Integer)
        Dim OTPNETregion As String = If(GetRegistryEntry("otpnetRegion"), Nothing)

        Utility.WriteToFile("Will Try to Connect to OTPNET")

        Dim joinTask As Task = Network.Join(Domain.From(Utility.GetSQLConnectionString), "PDF Print Driver", GetEmployeeId, OTPNETregion, False)
        Utility.WriteToFile("Connected to OTPNET TASK")
        joinTask.Wait(2000)
        ' Availability is read from Network.Joined after the wait, not from the task, so a join
        ' still running after two seconds counts as unavailable.
        otpNetIsAvailable = Network.Joined
        Utility.WriteToFile(String.Format("OTPNET is Available ? --> {0}", otpNetIsAvailable))

        Dim EventTypeID As Long = 13
        Utility.WriteToFile(String.Format("Sending Refresh Request To PelriNor Document Tab @ {0}", Date.Now.ToString))

        If otpNetIsAvailable Then
            ' The 0.25-second delay runs inside SendRefreshRequest before the post is made.
            SendRefreshRequest(EventTypeID, documentID, TimeSpan.FromSeconds(0.25))
        End If

        Utility.WriteToFile(String.Format("Refresh Request Done @ {0}", Date.Now.ToString))
        System.Threading.Thread.Sleep(1000)
        Network.Leave()
    End Sub
    ''' <summary>
    ''' Posts a hashtable with Action "RefreshEvent", the type ID and the object ID to the general
    ''' room. It does nothing when otpnet is not available, so it can be called safely before the
    ''' join check.
    ''' </summary>
    Friend Sub SendRefreshRequest(type As Long, _
                                  objectId As Integer, _
                                  Optional delay As TimeSpan? = Nothing)

        If Not otpNetIsAvailable Then Exit Sub

        If delay.HasValue Then System.Threading.Thread.Sleep(delay.Value)

        Dim request As New Hashtable()
        request.Add("Action", "RefreshEvent")
        request.Add("TypeID", CInt(type))
        request.Add("EventID", CInt(objectId))
        Utility.WriteToFile(String.Format("Will Send Refresh Request via OTPNET to PelriNor @ {0}", Date.Now.ToString))

        Network.GeneralRoom.Post(OSType.PelriNor, request, Nothing)
        Utility.WriteToFile(String.Format("Refresh Request Done via OTPNET @ {0}", Date.Now.ToString))
    End Sub

    ''' <summary>
    ''' Seeds the default key first so the key always exists before it is opened; returns Nothing
    ''' when the value is absent.
    ''' </summary>
    Public Function GetRegistryEntry(ValueName As String) As Object
        If Not RegistryKeyExists("Software\Dormetro\SecAttr") Then
            CreateDefaultKeys()
        End If
        Dim regKey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Dormetro\SecAttr")
        Dim Value As Object = regKey.GetValue(ValueName, Nothing)
        regKey.Close()

        Return Value

    End Function


    ''' <summary>
    ''' Creates each missing level of Software\Dormetro\SecAttr under the current user and writes
    ''' the four defaults only where no value exists, so existing settings are never overwritten.
    ''' </summary>
    Private Sub CreateDefaultKeys()
        If Not RegistryKeyExists("Software") Then
            My.Computer.Registry.CurrentUser.CreateSubKey("Software").Close()
        End If
        Dim hklmSoftware As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software", True)
        ' Create the registry keys.
        If Not RegistryKeyExists("Software\Dormetro") Then
            hklmSoftware.CreateSubKey("Dormetro").Close()
        End If

        If Not RegistryKeyExists("Software\Dormetro\SecAttr") Then
            hklmSoftware.CreateSubKey("Dormetro\SecAttr").Close()
        End If

        ' Insert some data into the subkey.
        Dim oKey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Dormetro\SecAttr", True)

        If Not RegistryValueExists("Software\Dormetro\SecAttr", "Database") Then
            oKey.SetValue("Database", "PelriNorPro")
        End If

        If Not RegistryValueExists("Software\Dormetro\SecAttr", "Instance") Then
            oKey.SetValue("Instance", "DormetroSystems")
        End If

        If Not RegistryValueExists("Software\Dormetro\SecAttr", "SQLServer") Then
            oKey.SetValue("SQLServer", "LocalHost")
        End If

        If Not RegistryValueExists("Software\Dormetro\SecAttr", "OverrideDNSWithIP") Then
            oKey.SetValue("OverrideDNSWithIP", False)
        End If

        ' Close the key and exit.
        oKey.Close()
        hklmSoftware.Close()

    End Sub

    ''' <summary>
    ''' Any exception, such as a missing key, is logged and reported as False.
    ''' </summary>
    Public Function RegistryValueExists(key As String, value As String) As Boolean
        Dim bValueExists As Boolean = False
        'set default value to false
        Try
            Dim myRegKey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(key) ' Or any other key
            Dim oValue As Object = myRegKey.GetValue(value)
            If Not oValue Is Nothing Then
                bValueExists = True
            End If
            myRegKey.Close()
        Catch ex As Exception
            Utility.WriteToFile("Exception while checking if registry value exists: " & ex.Message)

        End Try
        Return bValueExists
    End Function

    ''' <summary>
    ''' Reports True only when the key opens; any exception is logged and returns False.
    ''' </summary>
    Public Function RegistryKeyExists(key As String) As Boolean
        Dim bKeyExists As Boolean = False
        'set default value to false
        Try
            Dim myRegKey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(key) ' Or any other key

            If Not myRegKey Is Nothing Then
                bKeyExists = True
            End If
            myRegKey.Close()
        Catch ex As Exception
            Utility.WriteToFile("Exception while checking if registry key exists: " & ex.Message)

        End Try
        Return bKeyExists
    End Function

    Private Sub ShowCommandLineArgs()
        Dim message As String = "Command Line Args"
        For i As Integer = 0 To My.Application.CommandLineArgs.Count - 1
            message &= vbNewLine & My.Application.CommandLineArgs(i)
        Next
        MsgBox(message)
    End Sub

    ''' <summary>
    ''' DoEvents lets the panel and label repaint while this long work runs on the UI thread. An
    ''' empty status keeps the current label text.
    ''' </summary>
    Public Sub SetProgress(value As Double, Optional presentStatus As String = "")
        If Not loadingPanel.Visible Then loadingPanel.Visible = True
        If presentStatus <> "" Then
            lblPresentStatus.Text = presentStatus
        End If
        Progress = value
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Resets the bar to 0 before hiding so the next SetProgress starts from empty.
    ''' </summary>
    Private Sub HideProgress()
        Me.Progress = 0
        loadingPanel.Visible = False

    End Sub

End Class
