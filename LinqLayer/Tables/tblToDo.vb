''' <summary>Row of dbo.tblToDos.</summary>
<Table(Name:="dbo.tblToDos")>
Partial Public Class tblToDo
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldToDoID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldToDoContactID As Integer
    <Column(DbType:="Int NULL")>
    Public Property fldToDoEmployeeID As Integer?
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldToDoSubject As String
End Class
