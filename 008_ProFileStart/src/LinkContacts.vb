' Pairs contacts from the local contact store with client files found under the ProFile folder of
' the tax type chosen in cboTaxTypes. GetClients walks that folder tree, collecting each scanned
' file path in pfFiles and one entry per company name in integrationContactList; two list boxes
' show the two sides through binding sources and are narrowed by filter boxes that use a grey
' "Search" placeholder. Linking writes the contact ID into the file through ProFileFieldCode and
' copies the file's ProFileId back onto the contact. Auto-link does this for every file in
' pfFiles, so it needs an earlier GetClients run, and GetClients reads newClients and
' gotMainFiles, which its callers set first.
Imports System.IO
Imports LinqLayer
Imports pfInterop

Public Class LinkContacts
    ''' <summary>
    ''' Source for the left list; replaced on load and by the unsynced checkbox, and
    ''' FilterPelriNorList always filters from it rather than from what is shown.
    ''' </summary>
    Dim pelriNorContactList As List(Of ContactName)
    Dim pelriNorFilteredList As List(Of ContactName)
    ''' <summary>
    ''' Pairs built by GetFiles as (company name, file path); kept index-aligned with
    ''' integrationContactListName, so a name's index there is its entry's index here.
    ''' </summary>
    Dim integrationContactList As New List(Of GenericItem(Of String))
    Dim integrationFilteredList As List(Of GenericItem(Of String))
    Dim integrationContactListName As New List(Of String)
    ''' <summary>
    ''' Stays Nothing until GetClients scans a tax type that has a FileLocation; cmdAutoLink
    ''' iterates it.
    ''' </summary>
    Dim pfFiles As List(Of String) = Nothing
    Dim pfpm As New ProFileFilePathManager(Utility.CompanyID)
    ''' <summary>
    ''' fileCount is the progress total gathered by GetFileCount; clientCount is the progress
    ''' position advanced by GetFiles.
    ''' </summary>
    Dim clientCount As Integer = 0
    Dim fileCount As Integer = 0
    ''' <summary>
    ''' When True, GetFiles leaves out files whose client already exists locally.
    ''' </summary>
    Dim newClients As Boolean = False
    ''' <summary>
    ''' Makes the root folder's own files get scanned once across the recursive GetProFileClients
    ''' calls; every GetClients caller resets it.
    ''' </summary>
    Dim gotMainFiles As Boolean = False

    ''' <summary>
    ''' The text colour doubles as the placeholder flag: INACTIVE means the box holds "Search", not
    ''' a filter, and the Enter handlers and Filter methods test for it.
    ''' </summary>
    Private ReadOnly INACTIVE As Color = Color.DarkGray
    Private ReadOnly ACTIVE As Color = Color.FromArgb(255, 71, 71, 71)

    ''' <summary>
    ''' Binds the contacts sorted by name before any filter exists, then wires the filter handlers.
    ''' </summary>
    Private Sub LinkContacts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pelriNorContactList = New LinqLayer.ContactNameManager(True, Utility.CompanyID)
        Me.PelriNorContactBindingSource.DataSource = pelriNorContactList.OrderBy(Function(c) c.Name).ToList()
        PelriNorContactBindingSource.ResetBindings(False)

        ' Attached here instead of with Handles so the SilentlySet methods can detach and reattach
        ' the same delegates.
        AddHandler txtPelriNorFilter.TextChanged, AddressOf txtPelriNorFilter_TextChanged
        AddHandler txtIntegrationFilter.TextChanged, AddressOf txtIntegrationFilter_TextChanged
        'Here we get the proper value for our contactList, in either the PelriNor all list or the filtered list
        pelriNorContactList = New LinqLayer.ContactNameManager(True, Utility.CompanyID)
        ' Marks the starting text as placeholder, so the first Enter clears it and the filters
        ' ignore it.
        txtPelriNorFilter.ForeColor = INACTIVE
        txtIntegrationFilter.ForeColor = INACTIVE
        RefreshPelriNorList()
    End Sub

    Private Sub pbClearPelriNor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbClearPelriNor.Click
        ' Raises TextChanged, which rebinds the full list and restores the placeholder if the box
        ' has no focus.
        txtPelriNorFilter.Text = ""
    End Sub

    Private Sub pbClearIntegration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbClearIntegration.Click
        txtIntegrationFilter.Text = ""
    End Sub

    Private Sub cmdGetAllProFileClients_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetAllProFileClients.Click
        ' Clears both flags so the scan lists every client and includes the root folder's own
        ' files.
        newClients = False
        gotMainFiles = False
        GetClients()
    End Sub

    ''' <summary>
    ''' The selected integration value is opened as a ProFile file; the file gets the contact ID
    ''' first, then the contact gets the file's ProFileId, and only then is the file closed with
    ''' False. Any exception closes it with True instead and shows the message.
    ''' </summary>
    Private Sub cmdLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLink.Click
        If lstIntegrationContacts.Items.Count > 0 Then
            Dim pfccSelectedITem As New pfInterop.ProFileFieldCode(CStr(lstIntegrationContacts.SelectedValue), False, 0)
            Dim selectedContactManager As New ContactManager(CInt(lstPelriNorContacts.SelectedValue), ContactManager.ID_Type.ContactID, Utility.CompanyID)
            Try
                pfccSelectedITem.ContactId = CInt(lstPelriNorContacts.SelectedValue)
                pfccSelectedITem.saveFile(0, Nothing, 0, 0)
                If selectedContactManager IsNot Nothing AndAlso selectedContactManager.Count > 0 Then
                    selectedContactManager.Item(0).ProFileID = pfccSelectedITem.ProFileId
                    selectedContactManager.Save(selectedContactManager.Item(0))
                End If
                pfccSelectedITem.closeProFileFile(False)

                MsgBox("Contacts Linked!")
            Catch ex As Exception
                pfccSelectedITem.closeProFileFile(True)
                MsgBox(ex.Message)
            End Try ' associate the proper guid with contactid
        Else
            MsgBox("No contacts selected for ProFile, please get the list of contacts by selecting 'Get All ProFile clients'")
        End If
    End Sub


    ''' <summary>
    ''' Matches every scanned file, not only the entries shown on the right, against the contacts
    ''' currently shown on the left, so a left-hand filter narrows the candidates.
    ''' </summary>
    Private Sub cmdAutoLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAutoLink.Click
        If lstIntegrationContacts.Items.Count > 0 Then
            Dim currentFile As Integer = 0
            Dim countLinked As Integer = 0
            Dim contactID As Integer = 0
            ' Invalid files are skipped but still advance the progress bar and count in the
            ' reported total.
            For Each file As String In pfFiles
                Dim linked As Boolean = False
                currentFile = currentFile + 1
                Dim pfccSelectedITem As pfInterop.ProFileFieldCode = New pfInterop.ProFileFieldCode(file, False, 0)
                If pfccSelectedITem.isValidFile Then
                    If Not linked Then
                        ' First pass: stripped company names equal, or the file already holds this
                        ' contact's ID. For example "Smith, J. Ltd" and "SMITH J LTD" both strip
                        ' to "smithjltd"; the first hit in list order wins.
                        Dim matchedContacts = From x As ContactName In lstPelriNorContacts.Items
                                Where (pfccSelectedITem.CompanyName IsNot Nothing AndAlso Strip(x.Name) = Strip(pfccSelectedITem.CompanyName)) Or x.ContactID = pfccSelectedITem.ContactId
                        If matchedContacts.Count > 0 Then
                            contactID = matchedContacts(0).ContactID
                            linked = True
                            countLinked = countLinked + 1
                        End If
                    End If

                    If Not linked Then
                        ' Second pass, tried only when the first found nothing: both first and
                        ' last names must be present on both sides and equal after stripping,
                        ' again with the stored contact ID as an alternative.
                        Dim matchedContacts = From x As ContactName In lstPelriNorContacts.Items
                               Where (x.FirstName IsNot Nothing AndAlso x.LastName IsNot Nothing AndAlso pfccSelectedITem.FirstName IsNot Nothing AndAlso pfccSelectedITem.LastName IsNot Nothing AndAlso Strip(x.FirstName) = Strip(pfccSelectedITem.FirstName) AndAlso Strip(x.LastName) = Strip(pfccSelectedITem.LastName)) Or x.ContactID = pfccSelectedITem.ContactId
                        If matchedContacts.Count > 0 Then
                            contactID = matchedContacts(0).ContactID
                            linked = True
                            countLinked = countLinked + 1
                        End If
                    End If

                    ' Same two-way write as a manual link, except saveFile receives the contact ID
                    ' here.
                    If linked Then   'Let us set the vaule, then save it
                        pfccSelectedITem.ContactId = contactID
                        pfccSelectedITem.saveFile(contactID, Nothing, 0, 0)
                        Dim selectedContactManager = New LinqLayer.ContactManager(contactID, LinqLayer.ContactManager.ID_Type.ContactID, Utility.CompanyID)
                        If selectedContactManager IsNot Nothing AndAlso selectedContactManager.Count > 0 Then
                            selectedContactManager.Item(0).ProFileID = pfccSelectedITem.ProFileId
                            selectedContactManager.Save(selectedContactManager.Item(0))
                        End If
                    End If
                    pfccSelectedITem.closeProFileFile(False)
                End If
                Utility.DisplayProgress("Linking Contacts...", pfFiles.Count, currentFile, True, True)
            Next
            Utility.HideProgress()
            MsgBox($"Matched {countLinked} of {pfFiles.Count} contacts.")
        Else
            MsgBox("No contacts selected for ProFile, please get the list of contacts by selecting 'Get All ProFile clients'")
        End If
    End Sub

    Private Sub chkShowNonSyncdIntegration_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowNonSyncdIntegration.CheckedChanged
        If chkShowNonSyncdIntegration.Checked Then
            newClients = True
            gotMainFiles = False
            GetClients()
        Else
            newClients = False
            gotMainFiles = False
            GetClients()
        End If
    End Sub

    ''' <summary>
    ''' Checked shows only contacts whose ProFileID is empty; in VB string comparison a Nothing
    ''' ProFileID also equals "", so those are included.
    ''' </summary>
    Private Sub chkShowNonSyncdPelriNor_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowNonSyncdPelriNor.CheckedChanged
        If chkShowNonSyncdPelriNor.Checked Then
            'Create  a list of the contacts that don't have a pfccID entered
            Dim unMatchedContacts As New List(Of Integer)
            Dim currentContact As New ContactManager(True, Utility.CompanyID)
            Dim unlinkedContacts = From o As Contact In currentContact
                                    Where o.ProFileID = ""

            For Each contact In unlinkedContacts
                unMatchedContacts.Add(contact.ContactID)
            Next
            ' RefreshPelriNorList binds the whole new list even if filter text is present; the
            ' filter applies again only on the next text change.
            pelriNorContactList = New ContactNameManager(unMatchedContacts)
            'Here we get the proper value for our contactList, in either the PelriNor all list or the filtered list
            RefreshPelriNorList()
        Else
            pelriNorContactList = New LinqLayer.ContactNameManager(True, Utility.CompanyID)
            RefreshPelriNorList()
        End If
    End Sub

    ''' <summary>
    ''' Clears the placeholder without refiltering and switches to ACTIVE, so typing starts in an
    ''' empty box.
    ''' </summary>
    Private Sub txtPelriNorFilter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPelriNorFilter.Enter
        If txtPelriNorFilter.ForeColor = INACTIVE Then
            SilentlySetPelriNorFilterText("")
        End If
    End Sub

    ''' <summary>
    ''' The clear button is only shown and usable while the box has focus.
    ''' </summary>
    Private Sub txtPelriNorFilter_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPelriNorFilter.GotFocus
        pbClearPelriNor.Enabled = True
        pbClearPelriNor.Visible = True
    End Sub

    Private Sub txtPelriNorFilter_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPelriNorFilter.LostFocus
        pbClearPelriNor.Enabled = False
        pbClearPelriNor.Visible = False
    End Sub

    Private Sub txtPelriNorFilter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPelriNorFilter.KeyDown
        If e.KeyCode = Keys.Escape Then
            txtPelriNorFilter.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Restoring the placeholder silently keeps the current full list bound.
    ''' </summary>
    Private Sub txtPelriNorFilter_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPelriNorFilter.Leave
        If txtPelriNorFilter.Text = "" Then
            SilentlySetPelriNorFilterText("Search")
        End If
    End Sub

    ''' <summary>
    ''' When emptied while unfocused, the placeholder comes back first; its INACTIVE colour then
    ''' makes FilterPelriNorList show the full list.
    ''' </summary>
    Private Sub txtPelriNorFilter_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not txtPelriNorFilter.Focused Then
            If txtPelriNorFilter.Text = "" Then
                SilentlySetPelriNorFilterText("Search")
            End If
        End If

        ' Perform system activies (examples include updating filters, pagers, etc).
        FilterPelriNorList()
    End Sub

    Private Sub txtIntegrationFilter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIntegrationFilter.Enter
        If txtIntegrationFilter.ForeColor = INACTIVE Then
            SilentlySetIntegrationFilterText("")
        End If
    End Sub

    Private Sub txtIntegrationFilter_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIntegrationFilter.GotFocus
        pbClearIntegration.Enabled = True
        pbClearIntegration.Visible = True
    End Sub

    Private Sub txtIntegrationFilter_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIntegrationFilter.LostFocus
        pbClearIntegration.Enabled = False
        pbClearIntegration.Visible = False
    End Sub

    Private Sub txtIntegrationFilter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtIntegrationFilter.KeyDown
        If e.KeyCode = Keys.Escape Then
            txtIntegrationFilter.Text = ""
        End If
    End Sub

    Private Sub txtIntegrationFilter_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIntegrationFilter.Leave
        If txtIntegrationFilter.Text = "" Then
            SilentlySetIntegrationFilterText("Search")
        End If
    End Sub

    Private Sub txtIntegrationFilter_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Not txtIntegrationFilter.Focused Then
            If txtIntegrationFilter.Text = "" Then
                SilentlySetIntegrationFilterText("Search")
            End If
        End If

        ' Perform system activies (examples include updating filters, pagers, etc).
        FilterIntegrationList()
    End Sub

    ''' <summary>
    ''' Case-insensitive substring match, e.g. "smi" keeps "John Smith". The filtered list keeps the
    ''' source order, while RefreshPelriNorList sorts by name.
    ''' </summary>
    Private Sub FilterPelriNorList()
        If txtPelriNorFilter.Text <> "" And txtPelriNorFilter.ForeColor <> INACTIVE Then
            pelriNorFilteredList = pelriNorContactList.Where(Function(x) x.Name.ToLower.Contains(txtPelriNorFilter.Text.ToLower)).ToList

            ' Set the binding source's data source.
            PelriNorContactBindingSource.DataSource = pelriNorFilteredList

            ' Reset the bindings to prevent stale data.
            PelriNorContactBindingSource.ResetBindings(False)
        Else
            RefreshPelriNorList()
        End If

    End Sub

    Private Sub FilterIntegrationList()
        If txtIntegrationFilter.Text <> "" And txtIntegrationFilter.ForeColor <> INACTIVE Then
            integrationFilteredList = integrationContactList.Where(Function(x) x.Display.ToLower.Contains(txtIntegrationFilter.Text.ToLower)).ToList

            ' Set the binding source's data source.
            IntegrationContactBindingSource.DataSource = integrationFilteredList

            ' Reset the bindings to prevent stale data.
            IntegrationContactBindingSource.ResetBindings(False)
        Else
            RefreshIntegrationList()
        End If
    End Sub

    ''' <summary>
    ''' Sorting happens here on every rebind, so the unfiltered view is always alphabetical.
    ''' </summary>
    Private Sub RefreshPelriNorList()
        If pelriNorContactList IsNot Nothing Then
            Me.PelriNorContactBindingSource.DataSource = pelriNorContactList.OrderBy(Function(c) c.Name).ToList()
            PelriNorContactBindingSource.ResetBindings(False)
        End If
    End Sub
    Private Sub RefreshIntegrationList()
        If integrationContactList IsNot Nothing Then
            Me.IntegrationContactBindingSource.DataSource = integrationContactList.OrderBy(Function(p) p.Display).ToList()
            IntegrationContactBindingSource.ResetBindings(False)
        End If

    End Sub

    ''' <summary>
    ''' Detaches TextChanged while swapping the text so the swap doesn't refilter. The colour set
    ''' afterwards is what FilterPelriNorList reads to tell the placeholder from real input.
    ''' </summary>
    Private Sub SilentlySetPelriNorFilterText(ByVal value As String)
        RemoveHandler txtPelriNorFilter.TextChanged, AddressOf txtPelriNorFilter_TextChanged
        txtPelriNorFilter.Text = value
        AddHandler txtPelriNorFilter.TextChanged, AddressOf txtPelriNorFilter_TextChanged

        If value = "" Then
            txtPelriNorFilter.ForeColor = ACTIVE
        Else
            txtPelriNorFilter.ForeColor = INACTIVE
        End If
    End Sub

    ''' <summary>
    ''' Same placeholder swap as the contact-side version, for the integration filter.
    ''' </summary>
    Private Sub SilentlySetIntegrationFilterText(ByVal value As String)
        RemoveHandler txtIntegrationFilter.TextChanged, AddressOf txtIntegrationFilter_TextChanged
        txtIntegrationFilter.Text = value
        AddHandler txtIntegrationFilter.TextChanged, AddressOf txtIntegrationFilter_TextChanged

        If value = "" Then
            txtIntegrationFilter.ForeColor = ACTIVE
        Else
            txtIntegrationFilter.ForeColor = INACTIVE
        End If
    End Sub

    ''' <summary>
    ''' Counts the files of each first-level subfolder before scanning it, and scans the root's own
    ''' files once. A recursive call arrives with gotMainFiles already True, so it skips its own
    ''' folder's files; the caller's GetFiles on that subfolder collects them. Each folder is
    ''' therefore scanned exactly once.
    ''' </summary>
    Private Sub GetProFileClients(ByVal dir As String)
        Dim directoriesArray = Directory.GetDirectories(dir)
        For Each subDirectory As String In directoriesArray
            GetFileCount(subDirectory)
        Next
        If Not gotMainFiles Then
            GetFileCount(dir)
            GetFiles(dir)
            gotMainFiles = True
        End If
        For Each subDirectory As String In directoriesArray
            Dim taxType As ProFileFilePath = (From p In pfpm Where p.ProFileTaxType = cboTaxTypes.Text).FirstOrDefault
            If taxType IsNot Nothing Then
                If taxType.FileLocation <> "" Then
                    ' Takes the last segment after a backslash; folders named exactly "Settings"
                    ' or "database" (case-sensitive) are not scanned, though their files were
                    ' already added to fileCount.
                    Dim n As String = subDirectory.Substring(subDirectory.LastIndexOf("\") + 1)

                    If n = "Settings" Then Continue For
                    If n = "database" Then Continue For

                    ' Only folders that have children recurse; leaf folders are scanned directly.
                    If Directory.GetDirectories(subDirectory).Count > 0 Then
                        GetProFileClients(subDirectory)
                    End If
                    GetFiles(subDirectory)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' With no tax type matching the combo text nothing changes. Otherwise both integration lists
    ''' are replaced before the scan, and the progress display is hidden afterwards.
    ''' </summary>
    Private Sub GetClients()
        Dim taxType As ProFileFilePath = (From p In pfpm Where p.ProFileTaxType = cboTaxTypes.Text).FirstOrDefault
        If taxType IsNot Nothing Then
            integrationContactList = New List(Of GenericItem(Of String))
            integrationContactListName = New List(Of String)
            If taxType.FileLocation <> "" Then
                clientCount = 0
                fileCount = 0
                pfFiles = New List(Of String)
                GetProFileClients(taxType.FileLocation)
                RefreshIntegrationList()
            End If
            Utility.HideProgress()
        End If
    End Sub

    ''' <summary>
    ''' Counts files whose extension ends in t, 2, r or x, e.g. "client.23T" gives "23t", last
    ''' character "t", counted, while "notes.pdf" is not. GetFiles adds every file, so the count
    ''' only sizes the progress bar.
    ''' </summary>
    Private Sub GetFileCount(ByVal dir As String)
        Dim filesArray = Directory.GetFiles(dir)
        For Each fn As String In filesArray
            Dim s As String = fn.Substring(fn.LastIndexOf(".") + 1).ToLower
            Dim t As String = s.Substring(s.Length - 1)
            Select Case t
                Case "t"
                    fileCount += 1
                Case "2"
                    fileCount += 1
                Case "r"
                    fileCount += 1
                Case "x"
                    fileCount += 1
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Each path goes into pfFiles before any check, so auto-link also visits files skipped here.
    ''' </summary>
    Private Sub GetFiles(ByVal dir As String)
        Dim filesArray = Directory.GetFiles(dir)
        For Each fn As String In filesArray
            pfFiles.Add(fn)
            Dim pfccItem As New pfInterop.ProFileFieldCode(fn, False, 0)
            If Not pfccItem.skipFile Then
                ' A failed load stops the rest of this folder only on an out-of-memory message;
                ' other failures carry on with whatever fields were loaded.
                If Not pfccItem.loadFile(True, False) Then
                    If pfInterop.ProFileFieldCode.errorMessage.ToLower.Contains("out of memory") Then
                        Exit For
                    End If
                End If
                If newClients Then
                    'we need to try to find this client in pelrinor - if it is there, skip to the next item.
                    If Utility.DCount("*", "tblContacts", "LOWER(fldCompanyName) = '" & If(pfccItem.CompanyName, "").ToLower.Replace("'", "''") & "'") > 0 Then
                        pfccItem.closeProFileFile(True)
                        clientCount += 1
                        Utility.DisplayProgress("Getting ProFile clients...", fileCount, clientCount, True, True)
                        Continue For
                    End If

                    ' A file that already carries the ID of an existing contact also counts as
                    ' synced and is left out.
                    If Utility.nz(pfccItem.ContactId, 0) > 0 Then
                        Dim contacts As New ContactManager(pfccItem.ContactId, LinqLayer.ContactManager.ID_Type.ContactID, Utility.CompanyID)
                        If contacts IsNot Nothing Then
                            If contacts.Count > 0 Then
                                pfccItem.closeProFileFile(True)
                                clientCount += 1
                                Utility.DisplayProgress("Getting ProFile clients...", fileCount, clientCount, True, True)
                                Continue For
                            End If
                        End If
                    End If

                End If

                ' A repeated company name replaces the earlier entry in both lists at once,
                ' keeping them aligned; the last file with that name wins and moves to the end.
                If integrationContactListName.Contains(pfccItem.CompanyName) Then
                    Dim nameIndex As Integer = integrationContactListName.IndexOf(pfccItem.CompanyName)
                    integrationContactList.RemoveAt(nameIndex)
                    integrationContactListName.Remove(pfccItem.CompanyName)
                End If
                ' Files with no company name still add their path to pfFiles but get no entry in
                ' the list.
                If Utility.nz(pfccItem.CompanyName, "") <> "" Then
                    clientCount += 1
                    integrationContactList.Add(New GenericItem(Of String)(pfccItem.CompanyName, fn))
                    integrationContactListName.Add(pfccItem.CompanyName)
                End If
                pfccItem.closeProFileFile(True)
            End If
            Utility.DisplayProgress("Getting ProFile clients...", fileCount, clientCount, True, True)
        Next
    End Sub

    ''' <summary>
    ''' Lowercases and keeps only ASCII letters and digits, so "Smith &amp; Sons, Inc." becomes
    ''' "smithsonsinc" and "Café" becomes "caf"; punctuation, spacing and case differences no longer
    ''' block a match.
    ''' </summary>
    Private Function Strip(ByVal s As String) As String
        Dim strippedS = ""
        Dim allowed = "abcdefghijklmnopqrstuvwxyz0123456789"
        For Each c In s.ToLower
            If allowed.Contains(c) Then
                strippedS &= c
            End If
        Next
        Return strippedS
    End Function
End Class
