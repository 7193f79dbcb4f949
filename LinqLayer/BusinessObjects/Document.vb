''' <summary>
''' A document of a contact in the company's document management folder. DocumentPath is the file's path; once
''' the file is filed away it is stored as "FileName#full path#".
''' </summary>
Partial Public Class Document
    Inherits BusinessObject(Of tblDocument)

    Public Sub New(row As tblDocument)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property DocumentTable As tblDocument
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property DocumentID As Integer
        Get
            Return Row.fldDocumentID
        End Get
    End Property

    ''' <summary>The contact the document belongs to (column fldDocumentCompanyID).</summary>
    Public Property ContactID As Integer
        Get
            Return Row.fldDocumentCompanyID
        End Get
        Set(value As Integer)
            Row.fldDocumentCompanyID = value
        End Set
    End Property

    Public Property DocumentDate As DateTime?
        Get
            Return Row.fldDocumentDate
        End Get
        Set(value As DateTime?)
            Row.fldDocumentDate = value
        End Set
    End Property

    Public Property EmployeeID As Integer
        Get
            Return If(Row.fldDocumentStaffID, 0)
        End Get
        Set(value As Integer)
            Row.fldDocumentStaffID = value
        End Set
    End Property

    Public Property DocumentPath As String
        Get
            Return Row.fldDocumentPath
        End Get
        Set(value As String)
            Row.fldDocumentPath = value
        End Set
    End Property

    ''' <summary>The file's full path: DocumentPath, or its address part once filed ("name#path#").</summary>
    Public ReadOnly Property FullPath As String
        Get
            Dim parts = If(DocumentPath, "").Split("#"c)
            Return If(parts.Length > 1, parts(1), parts(0))
        End Get
    End Property

    Public ReadOnly Property IsMissing As Boolean
        Get
            Return Not File.Exists(FullPath)
        End Get
    End Property

    Public Property Note As String
        Get
            Return Row.fldDocumentNote
        End Get
        Set(value As String)
            Row.fldDocumentNote = value
        End Set
    End Property

    Public Property FileType As String
        Get
            Return Row.fldDocumentFileType
        End Get
        Set(value As String)
            Row.fldDocumentFileType = value
        End Set
    End Property

    Public Property FileTypeID As Integer
        Get
            Return If(Row.fldDocumentFileTypeID, 0)
        End Get
        Set(value As Integer)
            Row.fldDocumentFileTypeID = value
        End Set
    End Property

    Public Property FileName As String
        Get
            Return Row.fldDocumentFileName
        End Get
        Set(value As String)
            Row.fldDocumentFileName = value
        End Set
    End Property

    Public Property FileExtension As String
        Get
            Return Row.fldDocumentFileExtension
        End Get
        Set(value As String)
            Row.fldDocumentFileExtension = value
        End Set
    End Property

    Public Property Year As Integer
        Get
            Return If(Row.fldDocumentYear, 0)
        End Get
        Set(value As Integer)
            Row.fldDocumentYear = value
        End Set
    End Property

    Public Property HasAttachment As Boolean
        Get
            Return Row.fldDocumentHasAttachment
        End Get
        Set(value As Boolean)
            Row.fldDocumentHasAttachment = value
        End Set
    End Property
End Class
