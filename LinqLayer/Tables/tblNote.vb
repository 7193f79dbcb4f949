''' <summary>Row of dbo.tblNotes.</summary>
<Table(Name:="dbo.tblNotes")>
Partial Public Class tblNote
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldNoteID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldContactID As Integer
    <Column(DbType:="DateTime NULL")>
    Public Property fldNoteDate As DateTime?
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldNoteSubject As String
End Class
