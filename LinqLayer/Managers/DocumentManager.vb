Imports Microsoft.Win32

''' <summary>
''' Documents of contacts, filed under the company's document management folder (tblMyCompanyInfo
''' .fldDocumentManageFoldersPath) in a folder per contact and a subfolder per year. A contact ID of -1 creates the
''' manager empty, without touching the database.
''' </summary>
Partial Public Class DocumentManager
    Inherits ManagerBase(Of Document, tblDocument)
    Implements IRefreshableList(Of Document)

    Public Sub New(contactID As Integer)
        If contactID <> -1 Then Load(Function(x) x.fldDocumentCompanyID = contactID)
    End Sub

    Protected Overrides Function Wrap(row As tblDocument) As Document
        Return New Document(row)
    End Function

    Public Overrides Function AddNew() As Document
        Dim doc = MyBase.AddNew()
        doc.DocumentDate = DateTime.Now
        Return doc
    End Function

    ''' <summary>A new document for the file, which Save then moves into the contact's folder.</summary>
    Public Overloads Function AddNew(file As FileInfo) As Document
        Dim doc = AddNew()
        doc.DocumentPath = file.FullName
        doc.FileName = file.Name
        doc.FileExtension = file.Extension
        doc.FileType = GetFileTypeDescription(file.Extension)
        doc.Year = DateTime.Now.Year
        Return doc
    End Function

    ''' <summary>Replaces the list with the documents that match the filter.</summary>
    Public Sub Load(filter As Func(Of tblDocument, Boolean))
        Clear()
        AddRange(db.tblDocuments.AsEnumerable().Where(filter).Select(AddressOf Wrap))
    End Sub

    ''' <summary>The document with this ID, read again from the database; Nothing when there is none.</summary>
    Private Function GetDocument(id As Integer) As Document Implements IRefreshableList(Of Document).Get
        Dim row = db.tblDocuments.FirstOrDefault(Function(x) x.fldDocumentID = id)
        If row Is Nothing Then Return Nothing
        db.Refresh(RefreshMode.OverwriteCurrentValues, row)
        Dim doc = Me.FirstOrDefault(Function(x) x.Row Is row)
        If doc Is Nothing Then
            doc = Wrap(row)
            Add(doc)
        End If
        Return doc
    End Function

    ''' <summary>The contact's folder: the company's document folder and the contact's name.</summary>
    Public Function GetDocManagementPath(contactID As Integer) As String
        Dim contact = db.tblContacts.First(Function(x) x.fldContactID = contactID)
        Dim root = db.tblMyCompanyInfos.Where(Function(x) x.fldCompanyID = contact.fldCompanyID).
            Select(Function(x) x.fldDocumentManageFoldersPath).FirstOrDefault()
        If String.IsNullOrWhiteSpace(root) Then Throw New InvalidOperationException("The company has no document management folder.")
        Dim name = If(String.IsNullOrWhiteSpace(contact.fldCompanyName), contactID.ToString(), contact.fldCompanyName)
        For Each c In "\/:*?""<>|"
            name = name.Replace(c, "_"c)
        Next
        Return Path.Combine(root, name.Trim())
    End Function

    ''' <summary>The registered description of a file type such as ".pdf", else "PDF File".</summary>
    Public Shared Function GetFileTypeDescription(fileType As String) As String
        Dim extension = If(fileType, "").Trim()
        If Not extension.StartsWith(".") Then extension = "." & extension
        Try
            Using key = Registry.ClassesRoot.OpenSubKey(extension)
                Dim progId = TryCast(key?.GetValue(""), String)
                If Not String.IsNullOrEmpty(progId) Then
                    Using typeKey = Registry.ClassesRoot.OpenSubKey(progId)
                        Dim description = TryCast(typeKey?.GetValue(""), String)
                        If Not String.IsNullOrEmpty(description) Then Return description
                    End Using
                End If
            End Using
        Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is Security.SecurityException OrElse TypeOf ex Is UnauthorizedAccessException
        End Try
        Return extension.TrimStart("."c).ToUpperInvariant() & " File"
    End Function

    ''' <summary>IDs of the private documents of the company's contacts.</summary>
    Public Function GetPrivateIDs(companyID As Integer) As List(Of Integer)
        Return (From d In db.tblDocuments
                Join c In db.tblContacts On d.fldDocumentCompanyID Equals c.fldContactID
                Where d.fldDocumentPrivate AndAlso c.fldCompanyID = companyID
                Select d.fldDocumentID).ToList()
    End Function

    ''' <summary>IDs of all private documents.</summary>
    Public Function GetPrivateIDs() As List(Of Integer)
        Return db.tblDocuments.Where(Function(d) d.fldDocumentPrivate).Select(Function(d) d.fldDocumentID).ToList()
    End Function

    ''' <summary>Saves the new documents, filing their files when moveFile is set, and every change.</summary>
    Public Overloads Sub Save(moveFile As Boolean)
        For Each doc In Where(Function(x) x.IsNew).ToList()
            Save(doc, moveFile)
        Next
        db.SubmitChanges()
    End Sub

    Public Overrides Sub Save()
        Save(True)
    End Sub

    ''' <summary>Renames, in their folders, the files of the loaded documents named oldName, and saves them.</summary>
    Public Overloads Sub Save(oldName As String, newName As String)
        For Each doc In Where(Function(x) x.FileName = oldName).ToList()
            SaveDocumentDetails(doc, oldName, newName)
        Next
    End Sub

    Public Overrides Sub Save(doc As Document)
        Save(doc, True)
    End Sub

    ''' <summary>Saves the document dated docDate, filing its file.</summary>
    Public Overloads Sub Save(doc As Document, docDate As DateTime)
        doc.DocumentDate = docDate
        Save(doc, True)
    End Sub

    ''' <summary>Saves the document; with moveFile its file is moved into the contact's folder first.</summary>
    Public Overloads Sub Save(doc As Document, moveFile As Boolean)
        If moveFile Then FileAway(doc)
        doc.DocumentTable.fldDocumentModifiedDate = DateTime.Now
        SaveItem(doc)
    End Sub

    ''' <summary>Renames the document's file from oldName to newName in its folder and saves the document.</summary>
    Public Sub SaveDocumentDetails(document As Document, oldName As String, newName As String)
        If oldName <> newName Then
            Dim folder = Path.GetDirectoryName(document.FullPath)
            Dim target = Path.Combine(folder, newName)
            File.Move(Path.Combine(folder, oldName), target)
            document.FileName = newName
            document.DocumentPath = newName & "#" & target & "#"
        End If
        Save(document, False)
    End Sub

    ''' <summary>Saves the record as it is, without touching its file.</summary>
    Public Sub SaveUnsafe(doc As Document)
        SaveItem(doc)
    End Sub

    ''' <summary>Deletes the document and its file.</summary>
    Public Overrides Sub Delete(doc As Document)
        If Not doc.IsNew AndAlso File.Exists(doc.FullPath) Then File.Delete(doc.FullPath)
        MyBase.Delete(doc)
    End Sub

    ''' <summary>Sets the archival date of the category's documents to their date plus years and months.</summary>
    Public Sub UpdateArchivalDate(categoryID As Integer, years As Integer, months As Integer)
        For Each row In db.tblDocuments.Where(Function(x) x.fldDocumentFileTypeID = categoryID AndAlso x.fldDocumentDate IsNot Nothing)
            row.fldDocumentArchiveDate = row.fldDocumentDate.Value.AddYears(years).AddMonths(months)
        Next
        db.SubmitChanges()
    End Sub

    ''' <summary>
    ''' Moves the file into the contact's folder (a year subfolder when Year is set), numbering the name when
    ''' taken, and stores its path as "FileName#full path#".
    ''' </summary>
    Private Sub FileAway(doc As Document)
        Dim source = doc.FullPath
        Dim folder = GetDocManagementPath(doc.ContactID)
        If doc.Year > 0 Then folder = Path.Combine(folder, doc.Year.ToString())
        Directory.CreateDirectory(folder)
        Dim target = Path.Combine(folder, doc.FileName)
        If Path.GetFullPath(source) <> Path.GetFullPath(target) Then
            Dim counter = 1
            While File.Exists(target)
                target = Path.Combine(folder, Path.GetFileNameWithoutExtension(doc.FileName) & "(" & counter & ")" & Path.GetExtension(doc.FileName))
                counter += 1
            End While
            File.Move(source, target)
        End If
        doc.FileName = Path.GetFileName(target)
        doc.DocumentTable.fldDocumentScanPath = folder
        doc.DocumentPath = doc.FileName & "#" & target & "#"
    End Sub
End Class
