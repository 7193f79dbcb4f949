''' <summary>
''' The printed file being filed: the filing dialog binds its fields, and NewDocumentManager moves the file into
''' the document folder and stores it in tblDocuments. DocumentPath is the file's path; once filed it is stored as
''' "FileName#full path#".
''' </summary>
Public Class Document
    Implements IDisposable

    Public Property DocumentID As Integer
    Public Property DocumentPath As String = ""
    Public Property FileName As String = ""
    Public Property EmployeeID As Integer
    Public Property DocumentDate As Date
    Public Property DocumentPrivate As Boolean
    Public Property FileExtension As String = ""
    Public Property FileType As String = ""
    Public Property FileTypeID As Integer
    Public Property SentToTimeCard As Boolean
    Public Property Year As Integer
    Public Property ProjectID As Integer
    Public Property ContactID As Integer
    Public Property Note As String = ""
    Public Property ScanPath As String = ""

    ''' <summary>Whether the file is not where DocumentPath says (its address part once filed).</summary>
    Public ReadOnly Property IsMissing As Boolean
        Get
            Dim parts As String() = DocumentPath.Split("#"c)
            Return Not IO.File.Exists(If(parts.Length > 1, parts(1), parts(0)))
        End Get
    End Property

    ''' <summary>The category's description; "" without one.</summary>
    Public ReadOnly Property CategoryString As String
        Get
            Return Utility.GetCategoryDescription(FileTypeID)
        End Get
    End Property

    ''' <summary>The project as its folder under the year's folder names it: description and alias; "" without one.</summary>
    Public ReadOnly Property ProjectString As String
        Get
            Return Utility.GetProjectDisplayAsNoYear(ProjectID)
        End Get
    End Property

    ''' <summary>The project as shown with its year (ProjectDesc); "" without one.</summary>
    Public ReadOnly Property YearProjectString As String
        Get
            Return Utility.GetProjectDisplayAs(ProjectID)
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
