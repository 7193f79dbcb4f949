' The document's ID on Portal 2 (DDL in Schema/portal2.sql), and the document categories 037 Portal2 keeps there.
Partial Public Class tblDocument
    <Column(DbType:="Int NULL")>
    Public Property fldPortal2ID As Integer?
End Class

Partial Public Class Document
    ''' <summary>The document's ID on Portal 2; 0 until it has been uploaded there.</summary>
    Public Property Portal2ID As Integer
        Get
            Return If(Row.fldPortal2ID, 0)
        End Get
        Set(value As Integer)
            Row.fldPortal2ID = value
        End Set
    End Property
End Class

''' <summary>A document category (document type) as Portal 2 knows it: PortalID is its ID there.</summary>
Partial Public Class DocCategory
    Public Property PortalID As Integer
    Public Property Description As String
End Class
