''' <summary>Row of dbo.tblCalls.</summary>
<Table(Name:="dbo.tblCalls")>
Partial Public Class tblCall
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldCallID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldContactID As Integer
    <Column(DbType:="DateTime NULL")>
    Public Property fldCallDate As DateTime?
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldSubject As String
End Class
